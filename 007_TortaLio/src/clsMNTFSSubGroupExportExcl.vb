' Maintains exclusion records, each pairing a template with a conversion rule and listing
' sub-category and sub-transaction pairs, for the current group. The form first calls the loading
' overloads, which bind the summary grid, set up the three lookups, create the shared dtblResult
' table and build the grid columns. Picking a template loads candidate rows into the select grid.
' A filter pass then hides rows already listed in dtblResult or not matching the chosen cell type.
' Adding copies visible checked rows into both dtblResult and the detail grid. Saving validates
' the header, then writes the header, audit trail and details in one transaction.
Imports system.data.SqlClient
Imports DralaNorBusiness
Imports DralaNorBusiness.clsConnection
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsExtended
Imports System.Windows.Forms
Imports DrateTix

''' <summary>
''' Each parameterless base override is left empty, so each returns its type's default (False or
''' Nothing). All real work goes through the overloads below, which take the form's controls ByRef
''' and write into them directly.
''' </summary>
Public Class clsMNTFSSubGroupExportExcl
    Inherits DralaNorBusiness.clsData

    ''' <summary>
    ''' Deletion is done by the five-argument overload further down, which needs the record key.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'can't use. no selection criteria
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'load form will call this function
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'async load
        'not needed
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'not todo
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'not used
    End Function

    ''' <summary>
    ''' Fills the summary grid for the current group, configures the conversion, template and filter
    ''' lookups, and finally replaces dtblResult with a new empty table. Any failure is passed to
    ''' the shared error handler and the function returns its default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboNTFSConversion As FMerge_LookUp, _
                                     ByRef cboTemplate As FMerge_LookUp, ByRef cboFilter As FMerge_LookUp, ByRef dtblResult As DataTable) As Boolean
        Try
            Dim sSQL As String
            Dim dtsData As DataSet

            ' The inner join drops header rows whose Fin_Notes_Code has no row in
            ' M_NotesV2_Setup_Main. The left join maps a null conversion code to 0, so such
            ' headers still appear; ConversionDesc is null unless a conversion row has code 0.
            sSQL = "SELECT Fin_Notes_Export_Excl_Code, A.Code, A.Description, C.Description AS ConversionDesc, A.Fin_Notes_Code, " & _
                        "       Notes_Main_Code, Notes_Main_Description " & _
                        "FROM M_NotesV2_SubGroupExport_Excl_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                        "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                        "     LEFT JOIN M_Notes_Conversion C WITH (NOLOCK) ON ISNULL(A.Fin_Notes_Conversion_Code,0) = C.Fin_Notes_Conversion_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code"
            dtsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                .DataSource = dtsData.Tables(0)
                .Refresh()
                ' These names must match the SELECT aliases above. A missing column makes
                ' Columns(...) throw, which lands in the Catch after the data source is already
                ' bound.
                .Columns("Fin_Notes_Export_Excl_Code").Visible = False
                .Columns("Fin_Notes_Code").Visible = False
                .Columns("Notes_Main_Code").Visible = False
                .Columns("ConversionDesc").HeaderText = "Conversion Rule Description"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
            End With

            ' Later code reads the Fin_Notes_Conversion_Code value from this lookup when
            ' validating, saving and retrieving, so that column has to stay in SetQuerry.
            With cboNTFSConversion
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' Fin_Notes_Code is read from this lookup by the candidate load, the duplicate checks
            ' and the save, so it must stay in the query.
            With cboTemplate
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With

            ' The filter ParameterID is later compared with each grid row's Row_Values tag. The
            ' 'Text' parameter is left out of the list, so it can never be picked as a filter.
            With cboFilter
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID <> 'Text'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
            ' Resets the shared result table so a reload starts with no chosen pairs.
            gf_IntializeForm(dtblResult)
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Because the table is ByRef, the caller's variable ends up pointing at a new table, and
    ''' earlier rows are dropped. The two column names are the ones read by the filter and add
    ''' overloads and by the retrieve.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtblResult As DataTable) As Boolean
        Try
            dtblResult = New DataTable
            With dtblResult
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same first three columns for either grid, so the add overload can copy cells by
    ''' name from the select grid to the detail grid. Each Tag holds a key code and each Value holds
    ''' display text. blnIsSelect True adds a "Select" checkbox column; False adds a "Delete" button
    ''' column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef blnIsSelect As Boolean) As Boolean
        Try
            With dgvDetail
                ' Rows are cleared before columns so the column rebuild starts from an empty grid.
                .Rows.Clear()

                ' Any exception from clearing columns is swallowed so the rebuild still goes
                ' ahead.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Sub Category" : .Columns(0).Name = "Fin_Notes_SubCategory_Code"
                .Columns(0).Tag = "Fin_Notes_SubCategory_Code" : .Columns(0).ReadOnly = True
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Sub Transaction" : .Columns(1).Name = "Fin_Notes_SubTranx_Code"
                .Columns(1).Tag = "Fin_Notes_SubTranx_Code" : .Columns(1).ReadOnly = True
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Cell Type" : .Columns(2).Name = "Cell"
                ' The width comes from the header length: "Cell Type" has 9 characters, so 9 × 19
                ' = 171 pixels.
                .Columns(2).Tag = "Row_Values" : .Columns(2).Width = Len(.Columns(2).HeaderText) * 19 : .Columns(2).ReadOnly = True
                ' Both branches put the fourth column at index 3: Add appends after the three text
                ' columns, and Insert places it there explicitly. That is why the width line after
                ' the If can address Columns(3) either way.
                If blnIsSelect Then
                    Dim ColCheck As New DataGridViewCheckBoxColumn
                    With ColCheck
                        .HeaderText = "Select" : .Name = "Select" : .ThreeState = False : .ReadOnly = False
                    End With
                    .Columns.Add(ColCheck)
                Else
                    Dim ColButton As New DataGridViewButtonColumn
                    With ColButton
                        .HeaderText = "Delete" : .Text = "Delete" : .Name = "Delete"
                        ' UseColumnTextForButtonValue makes every button show the column's Text,
                        ' "Delete", and no data field is bound.
                        .UseColumnTextForButtonValue = True : .DataPropertyName = ""
                    End With
                    .Columns.Insert(3, ColButton)
                End If
                .Columns(3).Width = 80
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the candidate pairs for the chosen template into dgvSelect, then applies the filter
    ''' pass. A blank template fails validation first and returns False with the error icon shown.
    ''' dgvSelect must already have the "Select" column built by the column-setup overload, or the
    ''' cell lookups throw.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp, _
                                     ByRef dgvSelect As FMerge_DataGridViewEntry, ByRef dtblResult As DataTable, ByRef cboFilter As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm = False

            If Not gf_Validate(ErrorProvider, cboTemplate) Then Exit Function

            Dim dtsData As New DataSet
            Dim sCommand As Object = "Movement_NotesV2_SubGroupExport_Excl_Select"

            Dim prmFin_Notes_Code As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ' The stored procedure is keyed only by the template code taken from the lookup's
            ' Fin_Notes_Code column.
            prmFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")

            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sCommand, prmFin_Notes_Code)
            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iRow As Integer
                            For iRow = 0 To .Rows.Count - 1
                                ' Rows(iRow) is the row just added only when dgvSelect held no
                                ' rows beforehand. The column-setup overload clears the rows,
                                ' which gives that empty start.
                                dgvSelect.Rows.Add()
                                With dgvSelect.Rows(iRow)
                                    ' Tags keep the key codes used for matching and saving, and
                                    ' Values keep the SubCat, SubTranx and CellType text shown to
                                    ' the user. The Row_Values tag is what the cell-type filter
                                    ' compares against.
                                    .Cells("Fin_Notes_SubCategory_Code").Tag = dtsData.Tables(0).Rows(iRow).Item("Fin_Notes_SubCategory_Code")
                                    .Cells("Fin_Notes_SubCategory_Code").Value = dtsData.Tables(0).Rows(iRow).Item("SubCat")
                                    .Cells("Fin_Notes_SubTranx_Code").Tag = dtsData.Tables(0).Rows(iRow).Item("Fin_Notes_SubTranx_Code")
                                    .Cells("Fin_Notes_SubTranx_Code").Value = dtsData.Tables(0).Rows(iRow).Item("SubTranx")
                                    .Cells("Cell").Tag = dtsData.Tables(0).Rows(iRow).Item("Row_Values")
                                    .Cells("Cell").Value = dtsData.Tables(0).Rows(iRow).Item("CellType")
                                    .Cells("Select").Value = False
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Hides candidates already present in dtblResult and applies the current cell-type
            ' filter straight after loading.
            gf_IntializeForm(dgvSelect, dtblResult, cboFilter)
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Recomputes which dgvSelect rows are visible. It first shows and unchecks every row, then
    ''' hides each row whose key pair is in dtblResult, then, if a filter is chosen, hides each row
    ''' whose Row_Values tag differs from the filter's ParameterID. A blank filter leaves only the
    ''' duplicate hiding in effect.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelect As FMerge_DataGridViewEntry, ByRef dtblResult As DataTable, ByRef cboFilter As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm = False
            Dim sCellType As String = ""

            ' sCellType stays empty when the filter box is blank, which skips the cell-type step
            ' below.
            If cboFilter.Text.Trim() <> "" Then sCellType = cboFilter.Text("ParameterID")

            With dgvSelect
                If .Rows.Count > 0 Then
                    Dim iCnt As Integer
                    For iCnt = 0 To .Rows.Count - 1
                        ' Every call starts from the full list, so rows hidden by an earlier
                        ' filter reappear. Any ticks the user made are cleared.
                        .Rows(iCnt).Visible = True
                        .Rows(iCnt).Cells("Select").Value = False
                    Next
                End If
            End With


            With dtblResult
                If .Rows.Count > 0 Then
                    Dim iCnt As Integer
                    Dim jCnt As Integer
                    For iCnt = 0 To .Rows.Count - 1
                        If dgvSelect.Rows.Count > 0 Then
                            For jCnt = 0 To dgvSelect.Rows.Count - 1
                                ' Rows with an empty sub-category tag are never hidden by the
                                ' duplicate check.
                                If IsDBStrNull(dgvSelect.Rows(jCnt).Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                                    ' Both codes must match. For example, a result row ("5", "12")
                                    ' hides the grid row tagged 5 and 12 but not the one tagged 5
                                    ' and 13. VB's And evaluates both sides.
                                    If dgvSelect.Rows(jCnt).Cells("Fin_Notes_SubCategory_Code").Tag = .Rows(iCnt).Item("Fin_Notes_SubCategory_Code") And IsDBStrNull(dgvSelect.Rows(jCnt).Cells("Fin_Notes_SubTranx_Code").Tag) = .Rows(iCnt).Item("Fin_Notes_SubTranx_Code") Then
                                        dgvSelect.Rows(jCnt).Visible = False
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End With

            'filter cell type
            If sCellType <> "" Then
                With dgvSelect
                    If .Rows.Count > 0 Then
                        Dim iCnt As Integer
                        For iCnt = 0 To .Rows.Count - 1
                            ' This step only hides rows, so a row already hidden as a duplicate
                            ' stays hidden even when its cell type matches.
                            If IsDBStrNull(.Rows(iCnt).Cells("Cell").Tag) <> sCellType Then
                                .Rows(iCnt).Visible = False
                            End If
                        Next
                    End If
                End With
            End If
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Copies every visible, checked dgvSelect row into dtblResult (keys only) and onto the end of
    ''' dgvDetail (tags and display text). The copied rows are left checked and visible here.
    ''' Running the filter overload again hides them, because their pairs are now in dtblResult.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelect As FMerge_DataGridViewEntry, ByRef dtblResult As DataTable, ByRef dgvDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_IntializeForm = False

            With dgvSelect
                If .Rows.Count > 0 Then
                    Dim iCnt As Integer
                    For iCnt = 0 To .Rows.Count - 1
                        ' Hidden rows are skipped even if checked, which matches the count in the
                        ' select-grid validation.
                        If .Rows(iCnt).Visible Then
                            If .Rows(iCnt).Cells("Select").Value = True Then
                                'data grid view
                                Dim Row As DataRow
                                Row = dtblResult.NewRow     'copy result data to the data table
                                Row("Fin_Notes_SubCategory_Code") = .Rows(iCnt).Cells("Fin_Notes_SubCategory_Code").Tag
                                Row("Fin_Notes_SubTranx_Code") = .Rows(iCnt).Cells("Fin_Notes_SubTranx_Code").Tag
                                dtblResult.Rows.Add(Row)

                                ' The new row is the last one, so its index is Count - 1 whatever
                                ' the grid already held.
                                dgvDetail.Rows.Add()
                                Dim jCnt As Integer = dgvDetail.Rows.Count - 1
                                dgvDetail.Rows(jCnt).Cells("Fin_Notes_SubCategory_Code").Tag = .Rows(iCnt).Cells("Fin_Notes_SubCategory_Code").Tag
                                dgvDetail.Rows(jCnt).Cells("Fin_Notes_SubCategory_Code").Value = .Rows(iCnt).Cells("Fin_Notes_SubCategory_Code").Value
                                dgvDetail.Rows(jCnt).Cells("Fin_Notes_SubTranx_Code").Tag = .Rows(iCnt).Cells("Fin_Notes_SubTranx_Code").Tag
                                dgvDetail.Rows(jCnt).Cells("Fin_Notes_SubTranx_Code").Value = .Rows(iCnt).Cells("Fin_Notes_SubTranx_Code").Value
                                dgvDetail.Rows(jCnt).Cells("Cell").Tag = .Rows(iCnt).Cells("Cell").Tag
                                dgvDetail.Rows(jCnt).Cells("Cell").Value = .Rows(iCnt).Cells("Cell").Value
                            End If
                        End If
                    Next
                End If
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_IntializeForm = False
        End Try
    End Function
    ''' <summary>
    ''' Clears all icons, then fails with a message on the template box when its text is blank or
    ''' only spaces.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            If cboTemplate.Text.Trim() = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks that dgvSelect has rows and that at least one visible row is ticked before an add.
    ''' With no rows it shows NoData, and with rows but no visible ticks it shows NoExclData. Both
    ''' failures switch to the "TabSetup" tab and return False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvSelect As FMerge_DataGridViewEntry, ByRef TabControlDetail As TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            With dgvSelect
                If .Rows.Count > 0 Then
                    Dim iChecked As Integer

                    Dim iCnt As Integer
                    For iCnt = 0 To .Rows.Count - 1
                        If .Rows(iCnt).Visible Then
                            ' Only visible rows count, the same set the add overload copies. A
                            ' ticked row hidden by the filter does not satisfy this check.
                            If .Rows(iCnt).Cells("Select").Value = True Then iChecked = iChecked + 1
                        End If
                    Next

                    If iChecked = 0 Then
                        TabControlDetail.SelectTab("TabSetup")
                        ErrorProvider.SetError(dgvSelect, resourcesError.GetString("NoExclData"))
                        gf_Validate = False
                        Exit Function
                    End If
                Else
                    TabControlDetail.SelectTab("TabSetup")
                    ErrorProvider.SetError(dgvSelect, resourcesError.GetString("NoData"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the header in a fixed order and stops at the first failure, so only one error icon
    ''' shows at a time. The order is: code blank, description blank, space in code, leading or
    ''' trailing space in description, conversion blank, template blank, duplicate code, duplicate
    ''' description, duplicate template and conversion pair, and finally an empty detail grid. Each
    ''' nested check clears the ErrorProvider again, which is harmless because every earlier step
    ''' passed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, ByRef cboNTFSConversion As FMerge_LookUp, _
                                ByRef cboTemplate As FMerge_LookUp, ByRef sFinCode As String, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef TabControlDetail As TabControl) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If txtNTAJournalRuleCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtNTAJournalRuleCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If
            If txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription")) 'invalid description
                gf_Validate = False
                Exit Function
            End If

            Dim sString As String
            Dim sVal As String
            Dim iPosition As Integer

            'checking space in code
            sString = txtNTAJournalRuleCode.Text
            ' Only the space character is rejected anywhere in the code. Since blank text already
            ' failed, "AB 1" fails here while "AB1" passes.
            If sString.Contains(" ") Then
                ErrorProvider.SetError(txtNTAJournalRuleCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If
            'end check

            'checking space on desc (front and back)
            If txtDescription.Text.Trim() <> "" Then
                ' The blank check above guarantees at least one character, so Substring(0, 1)
                ' cannot run past the end. " Cash" fails here.
                sVal = txtDescription.Text.Substring(0, 1)
                If sVal = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The last index is Length - 1. For "Cash " that is 4, whose character is a space,
                ' so it fails.
                iPosition = txtDescription.Text.Length - 1
                sVal = txtDescription.Text.Substring(iPosition, 1)
                If sVal = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            'end check

            If cboNTFSConversion.Text.Trim() = "" Then
                ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, cboTemplate) Then
                gf_Validate = False
                Exit Function
            End If

            ' iType 0 checks the code for uniqueness within the group. sFinCode excludes the
            ' record being edited, so saving an unchanged record does not clash with itself.
            If Not gf_Validate(ErrorProvider, txtNTAJournalRuleCode, sFinCode, 0) Then
                gf_Validate = False
                Exit Function
            End If

            ' iType 1 runs the same uniqueness check against Description.
            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                gf_Validate = False
                Exit Function
            End If

            ' The template and conversion pair must also be unique within the group.
            If Not gf_Validate(ErrorProvider, cboTemplate, cboNTFSConversion, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            With dgvDetails
                ' At least one detail row is required. The second tab page (index 1) is brought
                ' forward to show the error.
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("NoNTFSSubGroupExportExcl"))
                    TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                    gf_Validate = False
                    Exit Function
                End If
            End With
            ' Leaving here keeps the True set at the start.
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function


    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Try

            Dim dtsData As DataSet
            Dim sSql As String

            gf_Validate = True
            ErrorProvider.Clear()

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = intGroupId
            Dim prmCheck As New SqlParameter("@Check", SqlDbType.NVarChar)
            prmCheck.Value = txtObjext.Text
            Dim prmFinCode As SqlParameter = lf_FinCodeParameter(sFinCode)

            sSql = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND "
            If iType = 0 Then
                sSql = sSql & "Code = @Check"
            Else
                sSql = sSql & "Description = @Check"
            End If
            If sFinCode <> "" Then sSql = sSql & " AND Fin_Notes_Export_Excl_Code <> @Fin_Notes_Export_Excl_Code"
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlParameter() {prmGroupCode, prmCheck, prmFinCode})

            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The iType that picked the column also picks the message.
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            gf_Validate = False : Exit Function
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Rejects a second header in the group with the same template and conversion codes, excluding
    ''' the record being edited when sFinCode is set. Both lookups get the
    ''' RedundantTemplateConversion icon.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp, ByRef cboNTFSConversion As FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Try
            Dim dtsData As DataSet
            Dim sSQL As String

            gf_Validate = True
            ErrorProvider.Clear()

            'validate same name and same type
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = intGroupId
            Dim prmFin_Notes_Code As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")
            Dim prmFin_Notes_Conversion_Code As New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            prmFin_Notes_Conversion_Code.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")
            Dim prmFinCode As SqlParameter = lf_FinCodeParameter(sFinCode)

            sSQL = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Notes_Code = @Fin_Notes_Code AND " & _
                "      Fin_Notes_Conversion_Code = @Fin_Notes_Conversion_Code"
            If sFinCode <> "" Then sSQL = sSQL & " AND Fin_Notes_Export_Excl_Code <> @Fin_Notes_Export_Excl_Code"
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlParameter() {prmGroupCode, prmFin_Notes_Code, prmFin_Notes_Conversion_Code, prmFinCode})

            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("RedundantTemplateConversion"))
                            ErrorProvider.SetError(cboTemplate, resourcesError.GetString("RedundantTemplateConversion"))
                            gf_Validate = False : Exit Function
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves a header and its details in one transaction. An empty sFinCode means insert; otherwise
    ''' it is an update of that key. For an update, the old details are deleted first, then the
    ''' audit row is written, the header procedure runs, and every detail row in dgvDetail is
    ''' inserted again. Any False result or exception rolls back the transaction and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, ByRef cboTemplate As FMerge_LookUp, _
                                  ByRef cboNTFSConversion As FMerge_LookUp, ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim prmGroupCode As SqlParameter
            Dim prmCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFin_Notes_Code As SqlParameter
            Dim prmLoginId As SqlParameter
            Dim prmFin_Notes_Conversion_Code As SqlParameter
            Dim prmFin_Notes_Export_Excl_CodeReturn As SqlParameter
            Dim sAction As String = ""
            Dim sNewCodeReturn As String
            Dim sSP As String
            Dim sDesc As String = ""
            Dim sPrevCode As String = ""

            'parameters of sp
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFin_Notes_Conversion_Code = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            prmFin_Notes_Export_Excl_CodeReturn = New SqlParameter("@Fin_Notes_Export_Excl_CodeReturn", SqlDbType.Int)
            'end parameters of sp

            clsConnection.gf_BeginTrans()
            If sFinCode = "" Then
                sSP = "Finproc_M_NotesV2_SubGroupExport_Excl_MainInsert"
                ' On insert, this parameter is an output that carries the new key back after the
                ' procedure runs.
                prmFin_Notes_Export_Excl_CodeReturn.Direction = ParameterDirection.Output
                prmFin_Notes_Export_Excl_CodeReturn.Value = ""
                prmFin_Notes_Export_Excl_CodeReturn.Value = 0
                sAction = "Insert"
            Else
                ' The stored code is read before anything changes. If it differs from the trimmed
                ' text, the audit description reads, for example, Code has been change from "A1"
                ' to "A2".
                sPrevCode = gf_RetrieveRecord(sFinCode)
                If sPrevCode <> Trim(txtNTAJournalRuleCode.Text) Then
                    sDesc = "Code has been change from """ & sPrevCode & """ to """ & Trim(txtNTAJournalRuleCode.Text) & """"
                End If
                sSP = "Finproc_M_NotesV2_SubGroupExport_Excl_MainUpdate"
                ' On update the variable is replaced by an input parameter carrying the existing
                ' key. The same seventh array slot therefore holds an output on insert and the key
                ' on update.
                prmFin_Notes_Export_Excl_CodeReturn = New SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
                prmFin_Notes_Export_Excl_CodeReturn.Value = sFinCode
                'first delete the detail then insert it on detail below... this is a tricky on design
                If Not gf_DeleteRecord(sFinCode, 0, False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAction = "Update"
            End If

            ' Code and description are trimmed before storing. The lookup values supply the
            ' template and conversion keys.
            prmGroupCode.Value = GroupId
            prmCode.Value = Trim(txtNTAJournalRuleCode.Text)
            prmDescription.Value = Trim(txtDescription.Text)
            prmFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")
            prmLoginId.Value = intLoginId
            prmFin_Notes_Conversion_Code.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")

            ' The audit row is written before the header procedure, and a failure rolls back
            ' everything done so far, including the detail delete on update.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", _
                                            "", "", "", "", "", sDesc, sAction, True, "") Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, _
                            New SqlParameter() {prmGroupCode, prmCode, prmDescription, _
                                        prmFin_Notes_Code, prmLoginId, prmFin_Notes_Conversion_Code, prmFin_Notes_Export_Excl_CodeReturn})

            If sFinCode = "" Then
                ' The output value is read only after the procedure has run, and it is converted
                ' to String for the detail inserts.
                sNewCodeReturn = prmFin_Notes_Export_Excl_CodeReturn.Value
            Else
                sNewCodeReturn = sFinCode
            End If

            ' Details come from dgvDetail, not dtblResult, so the grid's rows decide what is
            ' stored.
            If Not gf_SaveRecord(sNewCodeReturn, dgvDetail) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False : Exit Function
            End If
            clsConnection.gf_CommitTrans()

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per dgvDetails row with a non-empty sub-category tag, all under the
    ''' given header key. It runs inside the caller's transaction and neither begins nor commits
    ''' one. The same three parameter objects are reused, with only their values changing on each
    ''' pass.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = True
            Dim sSQL As String

            sSQL = "Finproc_M_NotesV2_SubGroupExport_Excl_DetailInsert"

            Dim prmFin_Notes_Export_Excl_Code As SqlParameter
            Dim prmFin_Notes_SubCategory_Code As SqlParameter
            Dim prmFin_Notes_SubTranx_Code As SqlParameter

            prmFin_Notes_Export_Excl_Code = New SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
            prmFin_Notes_SubCategory_Code = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            prmFin_Notes_SubTranx_Code = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)

            prmFin_Notes_Export_Excl_Code.Value = sFinCode

            With dgvDetails
                Dim iCnt As Integer
                For iCnt = 0 To .Rows.Count - 1
                    If IsDBStrNull(.Rows(iCnt).Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                        prmFin_Notes_SubCategory_Code.Value = IsDBStrNull(.Rows(iCnt).Cells("Fin_Notes_SubCategory_Code").Tag)
                        prmFin_Notes_SubTranx_Code.Value = IsDBStrNull(.Rows(iCnt).Cells("Fin_Notes_SubTranx_Code").Tag)

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                    New SqlParameter() {prmFin_Notes_Export_Excl_Code, _
                                        prmFin_Notes_SubCategory_Code, prmFin_Notes_SubTranx_Code})
                    End If
                Next

            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the form for one header key. The header query sets the text boxes and selects the
    ''' lookup entries. The detail procedure then appends rows to both dgvDetails and dtblResult.
    ''' Nothing is cleared first, and Rows(iRow) assumes dgvDetails starts empty, so callers should
    ''' pass a rebuilt grid and a fresh table.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                      ByRef txtDescription As FMerge_TextBox, ByRef cboNTFSConversion As FMerge_LookUp, _
                                      ByRef cboTemplate As FMerge_LookUp, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                      ByRef dtblResult As DataTable) As Boolean
        Try
            Dim dtsData As New DataSet

            Dim sSQL As String = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) WHERE Fin_Notes_Export_Excl_Code = @Fin_Notes_Export_Excl_Code"
            ' The key goes through the shared helper, so an empty sFinCode sends DBNull and
            ' matches no row, leaving the controls unchanged.
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlParameter() {lf_FinCodeParameter(sFinCode)})

            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtNTAJournalRuleCode.Text = Trim(IsDBStrNull(.Item("Code")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("Description")))
                                ' ReturnID receives the stored code and the lookup column to match
                                ' it against.
                                cboNTFSConversion.ReturnID(IsDBStrNull(.Item("Fin_Notes_Conversion_Code")), "Fin_Notes_Conversion_Code")
                                cboTemplate.ReturnID(IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")
                            End With
                        End If
                    End With
                End If
            End With

            Dim sCommand As String
            sCommand = "Finproc_M_NotesV2_SubGroupExport_Excl_Detail_Retrieve"

            Dim prmFin_Notes_Export_Excl_Code As SqlParameter
            prmFin_Notes_Export_Excl_Code = New SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
            prmFin_Notes_Export_Excl_Code.Value = sFinCode

            ' The first dataset is disposed before the variable is reused for the detail results.
            dtsData.Dispose()

            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sCommand, prmFin_Notes_Export_Excl_Code)
            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index from 0.
                            dgvDetails.Rows.Add(.Rows.Count)

                            Dim iRow As Integer
                            For iRow = 0 To .Rows.Count - 1
                                Dim Row As DataRow
                                Row = dtblResult.NewRow
                                Row("Fin_Notes_SubCategory_Code") = .Rows(iRow).Item("Fin_Notes_SubCategory_Code")
                                Row("Fin_Notes_SubTranx_Code") = .Rows(iRow).Item("Fin_Notes_SubTranx_Code")
                                dtblResult.Rows.Add(Row)

                                With dgvDetails.Rows(iRow)
                                    .Cells("Fin_Notes_SubCategory_Code").Tag = dtsData.Tables(0).Rows(iRow).Item("Fin_Notes_SubCategory_Code")
                                    .Cells("Fin_Notes_SubCategory_Code").Value = dtsData.Tables(0).Rows(iRow).Item("SubCat")
                                    .Cells("Fin_Notes_SubTranx_Code").Tag = dtsData.Tables(0).Rows(iRow).Item("Fin_Notes_SubTranx_Code")
                                    .Cells("Fin_Notes_SubTranx_Code").Value = dtsData.Tables(0).Rows(iRow).Item("SubTranx")
                                    .Cells("Cell").Tag = dtsData.Tables(0).Rows(iRow).Item("Row_Values")
                                    ' The detail procedure supplies the display text in column
                                    ' Cell, whereas the candidate procedure uses CellType.
                                    .Cells("Cell").Value = dtsData.Tables(0).Rows(iRow).Item("Cell")
                                End With
                            Next
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed Code for the key within the current group. It returns "" when no row
    ''' matches, or on any error, which is swallowed without calling the error handler. The save and
    ''' delete paths use it only to build audit trail text.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try
            gf_RetrieveRecord = ""
            Dim dtsData As New DataSet
            Dim sSQL As String

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = GroupId

            sSQL = "SELECT Code FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Notes_Export_Excl_Code = @Fin_Notes_Export_Excl_Code"
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlParameter() {prmGroupCode, lf_FinCodeParameter(sFinCode)})

            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Trim here means a stored "A1 " compares equal to the trimmed text
                            ' box value in the save.
                            gf_RetrieveRecord = Trim(.Rows(0).Item("Code"))
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the delete procedure for one header key. With bDelete True it owns a transaction and
    ''' writes a Delete audit row first. With bDelete False it does neither and relies on the
    ''' caller's transaction, which is how the save uses it. An empty key returns the default False
    ''' at once.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try

            ' The save path reaches this call only with a non-empty key, so this early exit does
            ' not trigger its rollback.
            If sFinCode = "" Then Exit Function
            Dim sCode As String = ""
            If bDelete Then
                clsConnection.gf_BeginTrans()
            End If
            Dim sSP As String
            sSP = "Finproc_M_NotesV2_SubGroupExport_Excl_Delete"

            Dim prmFin_Notes_Export_Excl_Code As SqlParameter
            Dim prmFin_Notes_Code As SqlParameter
            Dim prmbAll As SqlParameter
            'parameters of sp
            prmFin_Notes_Export_Excl_Code = New SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
            prmFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmbAll = New SqlParameter("@bAll", SqlDbType.Bit)
            'end parameters of sp

            prmFin_Notes_Export_Excl_Code.Value = sFinCode
            ' The string is assigned to an Int parameter and converted when the command runs.
            prmFin_Notes_Code.Value = sFinNote
            prmbAll.Value = bAll

            If bDelete Then
                ' The code is read before the delete so the audit row can still name the record.
                sCode = gf_RetrieveRecord(sFinCode) 'get the code for audit trail
                If Not gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", _
                                                "", "", "Delete", True, "") Then 'insert audit trail
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False    'roll back the transaction if there is an error
                    Exit Function
                End If
            End If

            'execute the sp
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, _
                        New SqlParameter() {prmFin_Notes_Export_Excl_Code, prmFin_Notes_Code, prmbAll})

            If bDelete Then
                clsConnection.gf_CommitTrans()
            End If
            gf_DeleteRecord = True
        Catch ex As Exception
            ' Rolls back only a transaction this method opened itself. With bDelete False, the
            ' caller handles rollback when this returns False.
            If bDelete Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

    Private Function lf_FinCodeParameter(ByVal sFinCode As String) As SqlParameter
        Dim prmFinCode As New SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
        If sFinCode <> "" Then
            prmFinCode.Value = sFinCode
        Else
            prmFinCode.Value = DBNull.Value
        End If
        Return prmFinCode
    End Function

    ''' <summary>
    ''' blnIsSave True checks the save right and False checks the delete right, both for the
    ''' "NTFSSetup" form key and the current UserGroupId. Any exception returns False, so the action
    ''' is refused.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            'check for security

            If blnIsSave Then gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId) Else gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            'security checking

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
