' Maintains DCF category records for the current GroupId: a category row with code, description
' and a default transaction description, plus the sub-categories it claims and per group/entity
' overrides of that transaction. gf_IntializeForm fills a summary grid of existing categories,
' then calls gf_initializeEntities to rebuild the sub-category and entity grids and the lookup
' setup. gf_RetrieveRecord rebuilds the same grids and then marks the saved sub-categories and
' overridden entities. gf_Validate checks the form before gf_SaveRecord writes the main row, an
' audit row, sub-category rows and entity rows inside one transaction. The grids' column names,
' and the keys kept in hidden cells and cell Tags, are shared by every method, so they must stay
' in step.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Extends clsData with overloads that take the form's controls by reference and read and write
''' them directly. Queries use the group id and connection string that come from the imported
''' business modules.
''' </summary>
Public Class clsMDCFCategory

#Region " Extension of clsdata "

    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' These parameterless overrides have empty bodies, so they return False or Nothing. The
    ''' overloads further down take the form's controls and do the work.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

#End Region

#Region "Intialize data "

    ''' <summary>
    ''' Loads every category of the current group into the summary grid. It then rebuilds the
    ''' sub-category and entity grids for sFinCode and configures the two lookups. Any exception
    ''' from those steps, including ones rethrown by gf_initializeEntities, is caught and passed to
    ''' the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                        ByRef cboHeader As DrateTix.FMerge_LookUp, _
                                            ByRef cboDCFTranxDesc As DrateTix.FMerge_LookUp, _
                                                ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, _
                                                        ByRef sFinCode As String, _
                                                            ByRef chkShowAll As CheckBox) As Boolean
        Try

            Dim StrSQL As String
            Dim ds As New DataSet

            ' The INNER JOIN drops any category whose Fin_DCF_TranxDesc_Code has no matching
            ' M_DCF_TranxDesc row, so such a category does not appear in the summary.
            StrSQL = "SELECT Fin_DCF_Category_Code, A.Code, A.Description, A.Fin_DCF_TranxDesc_Code, " & _
                    "       B.Code AS DCFTranxDescCode, B.Description AS DCFTranxDesc FROM M_DCF_Category_Main A WITH (NOLOCK) INNER JOIN " & _
                    "M_DCF_TranxDesc B WITH (NOLOCK) ON " & _
                    "     A.Fin_DCF_TranxDesc_Code = B.Fin_DCF_TranxDesc_Code" & _
                    " WHERE A.GroupCode = '" & GroupId & "'" & _
                    " ORDER BY A.Code"

            ds = gf_ExecuteDataset(StrSQL)

            With dgvSummary.dgvData
                ' The columns are cleared before rebinding, so the grid takes its column set from
                ' the new table and not from a previous binding.
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The surrogate keys are hidden but kept in the grid, so a selected row's key can
                ' still be read from it. A missing column name here throws, and the error goes to
                ' the handler below.
                .Columns("Fin_DCF_Category_Code").Visible = False
                .Columns("Fin_DCF_TranxDesc_Code").Visible = False

                .Columns("Code").HeaderText = "DCF Category Code"
                .Columns("Description").HeaderText = "DCF Category Description"
                .Columns("DCFTranxDescCode").HeaderText = "DCF Transaction Code"
                .Columns("DCFTranxDesc").HeaderText = "DCF Transaction Description"

            End With

            '*** data for CF sub category ***'

            gf_initializeEntities(dgvSubCategory, dgvEntities, sFinCode, chkShowAll)

            '*********************************'

            gf_IntializeForm(cboHeader, cboDCFTranxDesc)

        Catch ex As Exception

            ' The catch covers the grid setup helpers too, because gf_initializeEntities rethrows
            ' its errors.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds both grids from scratch. Sub-category rows come from a stored procedure and are
    ''' coloured and locked by which category owns them; the visibility filter is then applied.
    ''' Entity rows come from a group/entity query and all start as "same as default". Exceptions
    ''' are rethrown to the caller's handler.
    ''' </summary>
    Private Function gf_initializeEntities(ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef sFinCode As String, _
                                                        ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim sDCFCategoryCode As String = ""
            Dim ds As New DataSet

            '*** passing data for CF sub category ***'

            With dgvSubCategory
                ' Each call discards the previous rows, ticks and colours, so gf_RetrieveRecord
                ' must apply saved ticks after this method runs, not before.
                .Rows.Clear()
                .Columns.Clear()

                ' These column names are the keys that gf_Validate, pf_SaveSubCategory and
                ' gf_RetrieveRecord use to read the cells, so renaming one breaks them. Columns 0,
                ' 3 and 6 are hidden and hold the surrogate keys.
                .Columns.Insert(0, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_MainCategoryCode"
                .Columns(0).Name = "Fin_MainCategoryCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Main Category Code"
                .Columns(1).Name = "MainCategoryCode"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Main Category"
                .Columns(2).Name = "MainCategory"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Fin_SubCategoryCode"
                .Columns(3).Name = "Fin_SubCategoryCode"
                .Columns(3).Visible = False

                .Columns.Insert(4, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Sub Category Code"
                .Columns(4).Name = "SubCategoryCode"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Sub Category"
                .Columns(5).Name = "SubCategory"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Fin_DCF_Category_Code"
                .Columns(6).Name = "Fin_DCF_Category_Code"
                .Columns(6).Visible = False

                .Columns.Insert(7, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "DCF Category Code"
                .Columns(7).Name = "Code"
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New System.Windows.Forms.DataGridViewTextBoxColumn)
                .Columns(8).HeaderText = "DCF Category"
                .Columns(8).Name = "Description"
                .Columns(8).ReadOnly = True

                ' The Select checkbox is the only column left editable. Its tick is what
                ' gf_Validate counts and what pf_SaveSubCategory saves.
                .Columns.Insert(9, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Select"
                .Columns(9).Name = "Select"

                .Columns("MainCategoryCode").Width = 40
                .Columns("MainCategory").Width = 100
                .Columns("SubCategoryCode").Width = 70
                .Columns("SubCategory").Width = 150
                .Columns("Code").Width = 70
                .Columns("Description").Width = 150
                .Columns("Select").Width = 50

                ' With no new-row placeholder, Rows.Count equals the number of data rows, so the
                ' loops elsewhere do not need to skip an empty last row.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            '********************'

            Dim sStoredProcedure As String
            ' The procedure takes the group and the current category key. For a new record,
            ' sFinCode is the empty string.
            sStoredProcedure = "Finproc_M_DCF_Category_IniCFSubCategory"

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmCode As New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.NVarChar)

            prmGroupCode.Value = GroupId
            prmCode.Value = sFinCode

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                    sStoredProcedure, _
                                                        prmGroupCode, _
                                                            prmCode)

            With ds

                ' When there is no table or no rows, the grid keeps its columns with no rows, and
                ' the loops that follow do nothing.
                If .Tables.Count > 0 Then

                    Dim dtSub As DataTable

                    dtSub = .Tables(0)

                    If dtSub.Rows.Count > 0 Then

                        ' All rows are created in one call, so grid row i lines up with table row
                        ' i in the loop.
                        dgvSubCategory.Rows.Add(dtSub.Rows.Count)

                        For i As Integer = 0 To dtSub.Rows.Count - 1

                            sDCFCategoryCode = ""

                            dgvSubCategory.Rows(i).Cells("Fin_MainCategoryCode").Value = dtSub.Rows(i).Item("Fin_MainCategoryCode")
                            dgvSubCategory.Rows(i).Cells("MainCategoryCode").Value = dtSub.Rows(i).Item("MainCategoryCode")
                            dgvSubCategory.Rows(i).Cells("MainCategory").Value = dtSub.Rows(i).Item("MainCategory")

                            dgvSubCategory.Rows(i).Cells("Fin_SubCategoryCode").Value = dtSub.Rows(i).Item("Fin_SubCategoryCode")
                            dgvSubCategory.Rows(i).Cells("SubCategoryCode").Value = dtSub.Rows(i).Item("SubCategoryCode")
                            dgvSubCategory.Rows(i).Cells("SubCategory").Value = dtSub.Rows(i).Item("SubCategory")

                            '*** DCF Category data'

                            sDCFCategoryCode = IsDBStrNull(dtSub.Rows(i).Item("Fin_DCF_Category_Code"))
                            ' After IsDBStrNull, an empty value means no category owns this
                            ' sub-category, and the colouring below depends on that.
                            dgvSubCategory.Rows(i).Cells("Fin_DCF_Category_Code").Value = sDCFCategoryCode

                            dgvSubCategory.Rows(i).Cells("Code").Value = dtSub.Rows(i).Item("Code")
                            dgvSubCategory.Rows(i).Cells("Description").Value = dtSub.Rows(i).Item("Description")

                            ' There are three cases. An unowned row, or a row owned by the
                            ' category being edited, stays white with Select editable. A row owned
                            ' by another category turns beige with Select read-only. For example,
                            ' with sFinCode "12": a row with "" or "12" is editable, and a row
                            ' with "7" is locked. On a new record sFinCode is "", so any owned row
                            ' is locked.
                            If sDCFCategoryCode = "" Then

                                dgvSubCategory.Rows(i).Cells("MainCategoryCode").Style.BackColor = Color.White
                                dgvSubCategory.Rows(i).Cells("MainCategory").Style.BackColor = Color.White

                                dgvSubCategory.Rows(i).Cells("SubCategoryCode").Style.BackColor = Color.White
                                dgvSubCategory.Rows(i).Cells("SubCategory").Style.BackColor = Color.White

                                dgvSubCategory.Rows(i).Cells("Code").Style.BackColor = Color.White
                                dgvSubCategory.Rows(i).Cells("Description").Style.BackColor = Color.White

                                dgvSubCategory.Rows(i).Cells("Select").ReadOnly = False
                                dgvSubCategory.Rows(i).Cells("Select").Style.BackColor = Color.White

                            Else
                                ' The cell value is an Object holding the string set just above,
                                ' so this is a late-bound comparison with sFinCode.
                                If dgvSubCategory.Rows(i).Cells("Fin_DCF_Category_Code").Value = sFinCode Then

                                    dgvSubCategory.Rows(i).Cells("MainCategoryCode").Style.BackColor = Color.White
                                    dgvSubCategory.Rows(i).Cells("MainCategory").Style.BackColor = Color.White

                                    dgvSubCategory.Rows(i).Cells("SubCategoryCode").Style.BackColor = Color.White
                                    dgvSubCategory.Rows(i).Cells("SubCategory").Style.BackColor = Color.White

                                    dgvSubCategory.Rows(i).Cells("Code").Style.BackColor = Color.White
                                    dgvSubCategory.Rows(i).Cells("Description").Style.BackColor = Color.White

                                    dgvSubCategory.Rows(i).Cells("Select").ReadOnly = False
                                    dgvSubCategory.Rows(i).Cells("Select").Style.BackColor = Color.White


                                Else
                                    ' Beige marks rows claimed by a different category. Making
                                    ' Select read-only stops the user from ticking that
                                    ' sub-category here.
                                    dgvSubCategory.Rows(i).Cells("MainCategoryCode").Style.BackColor = Color.Beige
                                    dgvSubCategory.Rows(i).Cells("MainCategory").Style.BackColor = Color.Beige

                                    dgvSubCategory.Rows(i).Cells("SubCategoryCode").Style.BackColor = Color.Beige
                                    dgvSubCategory.Rows(i).Cells("SubCategory").Style.BackColor = Color.Beige

                                    dgvSubCategory.Rows(i).Cells("Code").Style.BackColor = Color.Beige
                                    dgvSubCategory.Rows(i).Cells("Description").Style.BackColor = Color.Beige

                                    dgvSubCategory.Rows(i).Cells("Select").ReadOnly = True
                                    dgvSubCategory.Rows(i).Cells("Select").Style.BackColor = Color.Beige
                                End If

                            End If
                        Next
                    End If

                    ' This only releases the local reference; the DataSet still holds the table.
                    dtSub = Nothing
                End If

            End With

            '*************************************'
            '*** initialize DCF Category Sub ***'

            gf_initializeSubCat(dgvSubCategory, sFinCode, chkShowAll)

            '**********************************'

            '*** data for CF entity details ***'
            With dgvEntities
                ' The entity grid is rebuilt the same way, discarding earlier overrides.
                ' gf_RetrieveRecord reapplies the saved ones afterwards.
                .Rows.Clear()
                .Columns.Clear()

                ' The column Tag names the key field, and each cell Tag holds that row's key.
                ' Validation and saving read Entity.Tag to know which entity a row stands for.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Group / Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Widths are derived from the header length. "Group / Entity" is 14 characters × 5
                ' = 70 pixels, and "Same as default" is 15 × 8 = 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 5
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "IsGroup"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "IsGroup"
                .Columns(1).ReadOnly = True
                ' The IsGroup column is hidden and receives the numeric Etype (1 or 2), not the
                ' Yes/No text from the query.
                .Columns(1).Visible = False

                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                .Columns(2).HeaderText = "Same as default"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(2).Name = "Default"

                ' The lookup column's Tag, Fin_DCF_TranxDesc_Code, is the key field that
                ' gf_DatagridLookupColumn passes to AddLookupData. The chosen key ends up in the
                ' cell Tag, which validation and saving read.
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "DCF Transaction"
                .Columns(3).Name = "DCFTranxDesc"
                .Columns(3).Tag = "Fin_DCF_TranxDesc_Code"
                ' This width uses column 2's header, "Same as default", which has 15 characters:
                ' 15 × 25 = 375 pixels.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 25

                .AllowUserToAddRows = False
                .RowHeadersVisible = False

            End With
            '*********************************'

            Dim sSQL As String
            Dim dt As DataTable


            ' The first branch returns rows matching IsGroup = 1 as Etype 1. The second returns
            ' every entity of the group as Etype 2, so an entity code can appear twice. For
            ' example, group entity Alpha and entity Beta give (Alpha,1), (Alpha,2), (Beta,2):
            ' group rows first, then rows by description.
            sSQL = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype, IsGroup) AS " & _
                            "    ( " & _
                            "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype, 'Yes' AS IsGroup " & _
                            "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                            "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                            "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                            "        UNION ALL " & _
                            "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype, 'No' AS IsGroup FROM M_Entity_Main WITH (NOLOCK) " & _
                            "        WHERE Group_Code = '" & GroupId & "'" & _
                            "     ) SELECT Fin_Entity_Main_Code, Description, Etype, IsGroup FROM tblTmp ORDER BY EType, Description"

            ' The earlier DataSet is disposed before the variable is reused for the entity query.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then

                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then

                        dgvEntities.Rows.Add(dt.Rows.Count)

                        For i As Integer = 0 To dt.Rows.Count - 1

                            dgvEntities.Rows(i).Cells("Entity").Value = dt.Rows(i).Item("Description")
                            dgvEntities.Rows(i).Cells("Entity").Tag = dt.Rows(i).Item("Fin_Entity_Main_Code")
                            ' Etype goes into the hidden IsGroup cell. pf_SaveEntity turns 1 into
                            ' the IsGroup bit, and gf_RetrieveRecord maps the saved bit back to 1
                            ' or 2 to find the right row, since the same entity code can appear in
                            ' both a group row and an entity row.
                            dgvEntities.Rows(i).Cells("IsGroup").Value = dt.Rows(i).Item("Etype")
                            ' Every row starts as "same as default" with its transaction cell
                            ' locked and beige. gf_RetrieveRecord unlocks only the saved
                            ' overrides.
                            dgvEntities.Rows(i).Cells("Default").Value = True

                            dgvEntities.Rows(i).Cells("DCFTranxDesc").ReadOnly = True
                            dgvEntities.Rows(i).Cells("DCFTranxDesc").Style.BackColor = Color.Beige

                        Next

                    End If

                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            ' The exception is rethrown unchanged, so the public caller's handler reports it.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only sets row visibility; ticks and colours are left alone. When Show All is ticked, every
    ''' row is shown. Otherwise unowned rows are shown, along with rows owned by sFinCode when
    ''' editing, and rows of other categories are hidden. Hiding a row does not untick it, and
    ''' saving loops over all rows, hidden or not.
    ''' </summary>
    Public Function gf_initializeSubCat(ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef sFinCode As String, _
                                                    ByRef chkShowAll As CheckBox) As Boolean
        Try
            '*** data for CF sub category ***'

            With dgvSubCategory

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        ' With sFinCode "", a row with any non-empty owner is hidden, so both
                        ' branches give the same result for a new record.
                        If sFinCode = "" Then

                            If chkShowAll.Checked = True Then
                                .Rows(i).Visible = True
                            Else

                                ' Example with Show All unticked and sFinCode "12": owners "",
                                ' "12" and "7" give visible, visible and hidden.
                                If IsDBStrNull(.Rows(i).Cells("Fin_DCF_Category_Code").Value) = "" Then
                                    .Rows(i).Visible = True
                                Else
                                    .Rows(i).Visible = False
                                End If

                            End If

                        Else

                            If chkShowAll.Checked = True Then
                                .Rows(i).Visible = True
                            Else

                                If IsDBStrNull(.Rows(i).Cells("Fin_DCF_Category_Code").Value) = "" Then
                                    .Rows(i).Visible = True

                                ElseIf IsDBStrNull(.Rows(i).Cells("Fin_DCF_Category_Code").Value) <> sFinCode Then
                                    .Rows(i).Visible = False

                                Else
                                    .Rows(i).Visible = True

                                End If
                            End If

                        End If
                    Next
                End If

            End With

            '*********************************'

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Points both lookup controls at the connection and sets their query, filter, sort and display
    ''' column. gf_RetrieveRecord calls this before it sets the transaction lookup's value.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboHeader As DrateTix.FMerge_LookUp, _
                                        ByRef cboDCFTranxDesc As DrateTix.FMerge_LookUp) As Boolean
        Try

            With cboHeader
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_HeaderCode, HeaderCode, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                .WhereClause = ""
                .OrderBy = "ORDER BY HeaderCode"
                .ReturnValue = "Description"
                ' ReturnID receives the value "1" and the key field Fin_HeaderCode.
                ' gf_RetrieveRecord makes the same kind of call on the transaction lookup with a
                ' stored key.
                .ReturnID("1", "Fin_HeaderCode")
            End With

            With cboDCFTranxDesc
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_DCF_TranxDesc_Code, Code, Description FROM M_DCF_TranxDesc WITH (NOLOCK)"
                ' Only transactions of the current group are offered, the same filter the entity
                ' grid's lookup column uses.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Supplies lookup data for a clicked entity-grid column. Only index 3, the DCFTranxDesc lookup
    ''' column, is handled; any other index does nothing. The column's Tag is passed as the key
    ''' field, so the chosen transaction key lands in the cell Tag.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgEntities As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try

            Dim sColumn As String
            Dim sSQL As String
            Dim sWhere As String = ""

            sColumn = "Description"

            Select Case iClickColumn

                Case 3

                    sSQL = "SELECT Fin_DCF_TranxDesc_Code, Code, Description FROM M_DCF_TranxDesc WITH (NOLOCK)"
                    ' The ORDER BY is part of the WHERE text passed to the lookup.
                    sWhere = "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, strConnection, sSQL, sWhere, sColumn, "", "ObreRix", "M_DCF_TranxDesc", True)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region "Validate data "

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failing check, except for the entity
    ''' check, which marks every bad row first. The order is: code and description present, no space
    ''' in the code, no leading or trailing space in the description, no duplicates, a transaction
    ''' chosen, at least one sub-category ticked, and a transaction for each overridden entity.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                    ByRef txtCode As DrateTix.FMerge_TextBox, _
                                        ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                            ByRef sFinCode As String, _
                                                ByRef cboDCFTranxDesc As DrateTix.FMerge_LookUp, _
                                                    ByRef tabDCFCategory As TabControl, _
                                                        ByRef lblCFSubCategory As Label, _
                                                            ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                                ByRef lblEntity As Label, _
                                                                     ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            ErrorProvider.Clear()
            ' The result starts True. Each failing check sets False and exits, so only one
            ' ErrorProvider message shows at a time.
            gf_Validate = True

            If txtCode.Text.Trim() = "" Then

                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False

                Exit Function
            End If

            If txtDesc.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDesc, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False

                Exit Function
            End If


            '**** check code with space in between ****'

            Dim sCode As String
            ' The untrimmed text is tested, so leading, trailing and embedded spaces are all
            ' rejected. For example, "AB C" and " ABC" both fail.
            sCode = txtCode.Text

            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            '*** validation end ****'

            If txtDesc.Text.Trim() <> "" Then

                Dim sValue As String

                ' This is reached only when the trimmed description is non-empty, so both
                ' Substring calls have at least one character. For example, " Cash" fails the
                ' front check and "Cash " fails the back check. Only the space character, Chr(32),
                ' is tested.
                sValue = txtDesc.Text.Substring(0, 1)

                If sValue = Chr(32) Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sValue = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)

                If sValue = Chr(32) Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            '*******************************'
            '*** check duplicate ****'
            If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then
                ' The code is checked with iType 0 and the description with iType 1, each against
                ' the other records of the group.
                gf_Validate = False
                Exit Function
            End If


            If Not gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) Then
                gf_Validate = False
                Exit Function
            End If
            '************************'

            If cboDCFTranxDesc.Text.Trim() = "" Then

                ' Only the displayed text is tested here, not the key that gf_SaveRecord reads
                ' from the lookup.
                ErrorProvider.SetError(cboDCFTranxDesc, resourcesError.GetString("NoDCFTranxDesc"))
                gf_Validate = False

                Exit Function
            End If

            '*** check cash flow category ***'

            Dim i As Integer = 0

            ' Counts ticked Select cells in all rows, including rows hidden by the Show All
            ' filter.
            With dgvSubCategory

                If .Rows.Count > 0 Then
                    For j As Integer = 0 To .Rows.Count - 1

                        With .Rows(j)

                            ' An untouched checkbox cell holds Nothing, which compares as False,
                            ' so it counts as unticked.
                            If .Cells("Select").Value = True Then
                                i = i + 1
                            End If

                        End With
                    Next
                End If
            End With

            If i = 0 Then
                ErrorProvider.SetError(lblCFSubCategory, resourcesError.GetString("InvalidcboSubCategory"))
                ' Switches to the tab that holds the sub-category grid, so the label's error icon
                ' can be seen.
                tabDCFCategory.SelectTab("TabCFSubCategory")
                gf_Validate = False
                Exit Function
            End If

            '*************************'

            '*** check entities and entity details ***'

            i = 0

            ' Each row with an entity and Default unticked needs a transaction key in its
            ' DCFTranxDesc cell Tag. Errors go into each cell's ErrorText, and all rows are
            ' checked before failing, so every bad row is marked at once.
            With dgvEntities

                If .Rows.Count > 0 Then
                    For k As Integer = 0 To .Rows.Count - 1

                        With .Rows(k)

                            '*** check entities ***'

                            If IsDBStrNull(.Cells("Entity").Value) <> "" Then

                                '*** check default and entity details ***'

                                If .Cells("Default").Value = True Then
                                    ' Clearing ErrorText on rows that pass removes marks left by
                                    ' an earlier attempt.
                                    .Cells("DCFTranxDesc").ErrorText = ""
                                Else
                                    '** check entity details **'
                                    If IsDBStrNull(.Cells("DCFTranxDesc").Tag) = "" Then
                                        .Cells("DCFTranxDesc").ErrorText = resourcesError.GetString("NoDCFTranxDesc")
                                        i = i + 1
                                    Else
                                        .Cells("DCFTranxDesc").ErrorText = ""
                                    End If
                                    '** check entity details **'
                                End If
                                '*** check default and entity details ***'

                            End If
                            '*** check entities ***'


                        End With
                    Next
                End If

            End With

            ' i now counts the overridden rows that have no transaction. Any non-zero count blocks
            ' the save and shows the entity tab.
            If i <> 0 Then
                ErrorProvider.SetError(lblEntity, resourcesError.GetString("ErrFixErrToCont"))
                tabDCFCategory.SelectTab("TabGroupEntity")
                gf_Validate = False
                Exit Function
            End If
            '*****************************************'

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

        End Try
    End Function

    ''' <summary>
    ''' Duplicate check: looks for a category in the same group whose Code (iType 0) or Description
    ''' (iType 1) equals the text box value. When editing, the current record is excluded. For
    ''' example, while editing key 12, an unchanged code "OPS" passes, but "OPS" on key 15 fails.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                        ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                            ByRef sFinCode As String, _
                                                ByRef iType As Integer) As Boolean
        Try

            gf_Validate = True
            ' Clearing the ErrorProvider here loses nothing, because the public gf_Validate exits
            ' at its first error before calling this.
            ErrorProvider.Clear()


            '*** preparing the description ***'
            Dim sTemp As String
            sTemp = txtObjext.Text
            '*********************************'

            Dim strsql As String
            Dim ds As DataSet
            Dim dt As DataTable

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmValue As New SqlParameter("@Value", SqlDbType.NVarChar)
            ' This parameter is always supplied, holding DBNull for a new record. The SQL text
            ' refers to it only when sFinCode is set.
            Dim prmFinCode As New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)

            prmGroupCode.Value = intGroupId
            ' The raw text is compared, but the caller has already rejected spaces in the code and
            ' leading or trailing spaces in the description. So this value equals the trimmed
            ' value that gf_SaveRecord stores.
            prmValue.Value = sTemp

            strsql = "SELECT * " & _
                        "FROM M_DCF_Category_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode = @GroupCode "

            If iType = 0 Then
                strsql = strsql & " AND Code = @Value "
            Else
                strsql = strsql & " AND Description = @Value "
            End If

            If sFinCode <> "" Then
                ' The clause before this one ends with a space, so the AND is separated correctly.
                strsql = strsql & "AND Fin_DCF_Category_Code <> @Fin_DCF_Category_Code"
                prmFinCode.Value = sFinCode
            Else
                prmFinCode.Value = DBNull.Value
            End If

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                    strsql, _
                                                        prmGroupCode, _
                                                            prmValue, _
                                                                prmFinCode)

            With ds
                If .Tables.Count > 0 Then
                    dt = ds.Tables(0)

                    If dt.Rows.Count > 0 Then
                        If iType = 0 Then
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                        Else
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                        End If

                        gf_Validate = False
                        Exit Function

                    End If

                    dt = Nothing
                End If
            End With

            ds = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' A failed query returns False, so the public gf_Validate treats it as a duplicate and
            ' blocks the save.
            Return False
        End Try
    End Function

#End Region

#Region "Save data "

    ''' <summary>
    ''' Writes the whole record in one transaction. For a new record it calls the insert procedure
    ''' and gets the new key back in an output parameter. For an edit it builds the audit text, runs
    ''' the detail delete through gf_DeleteRecord and calls the update procedure. Then it writes the
    ''' audit row, the main row, the ticked sub-categories and the entity links. Any failure rolls
    ''' everything back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef txtCode As DrateTix.FMerge_TextBox, _
                                        ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                            ByRef cboDCFTranxDesc As DrateTix.FMerge_LookUp, _
                                                ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, _
                                                        ByRef sFormName As String) As Boolean
        Try

            Dim sStoredProcedure As String

            Dim sType As String = ""
            Dim sAuditDesc As String = ""
            Dim sOldCode As String = ""

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim prmDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim prmDCFTranxDesc As New SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)
            ' On insert this is the output parameter that receives the new key. On update it is
            ' replaced at the edit branch by an input parameter holding the existing key. Either
            ' way, its Value after the main call is the key used for the detail rows.
            Dim prmFinCode As New SqlParameter("@Fin_DCF_Category_ReturnCode", SqlDbType.Int)

            ' The transaction starts before any write. gf_DeleteRecord is called with bAll False,
            ' so it joins this transaction instead of starting its own.
            gf_BeginTrans()

            '*** main ***'

            If sFinCode = "" Then
                sStoredProcedure = "Finproc_M_DCF_Category_MainInsert"
                prmFinCode.Direction = ParameterDirection.Output

                prmFinCode.Value = ""
                ' The output parameter starts at 0; the empty-string assignment just before it is
                ' overwritten.
                prmFinCode.Value = 0

                sType = "Insert"

            Else

                '*** get the original code ***'

                sOldCode = gf_RetrieveRecord(sFinCode)

                If sOldCode <> Trim(txtCode.Text) Then
                    ' Example: an old code "OPS" and a new code "OPR" give: Code has been change
                    ' from "OPS" to "OPR". Chr(34) is the double quote. The text stays empty when
                    ' the code is unchanged.
                    sAuditDesc = "Code has been change from " & Chr(34) & sOldCode & Chr(34) & " to " & _
                                            Chr(34) & Trim(txtCode.Text) & Chr(34)
                End If

                '*** get the original code ***'

                '*** update main ***'
                sStoredProcedure = "Finproc_M_DCF_Category_MainUpdate"

                prmFinCode = New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)

                prmFinCode.Value = sFinCode

                ' With bAll False, only Finproc_M_DCF_Category_Detail_Delete runs, and
                ' gf_DeleteRecord does not roll back on error, so the rollback here undoes the
                ' work. The grids' rows are inserted again further down.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                sType = "Update"
                '*** update main ***'

            End If
            '*********************'


            prmGroupCode.Value = GroupId
            prmCode.Value = Trim(txtCode.Text)
            prmDesc.Value = Trim(txtDesc.Text)
            ' The selected transaction's key is read from the lookup by field name, not from its
            ' display text.
            prmDCFTranxDesc.Value = cboDCFTranxDesc.Text("Fin_DCF_TranxDesc_Code")

            ' The audit row is written before the main procedure. If it fails, the save is
            ' abandoned and nothing is kept.
            If gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sAuditDesc, sType, True, "") = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            ' After this call, on insert, prmFinCode.Value holds the new category key that the
            ' helpers below need.
            gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                            sStoredProcedure, _
                                                prmGroupCode, _
                                                    prmCode, _
                                                        prmDesc, _
                                                            prmDCFTranxDesc, _
                                                                prmFinCode)


            '*** saving sub category ***'
            If Not pf_SaveSubCategory(prmFinCode.Value, dgvSubCategory) Then
                ' The helper has already reported its error through the handler; here the whole
                ' transaction is undone.
                gf_RollbackTrans()

                gf_SaveRecord = False
                Exit Function
            End If

            '*** saving entities ***'
            If Not pf_SaveEntity(prmFinCode.Value, dgvEntities) Then
                gf_RollbackTrans()

                gf_SaveRecord = False
                Exit Function
            End If

            ' The commit happens only after the main row, the sub-categories and the entities have
            ' all been written.
            gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception between begin and commit undoes the whole save.
            gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)

            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row linking the category key to each ticked sub-category. Rows hidden by
    ''' the filter are included when ticked. The same two parameter objects are reused for every
    ''' call, with their values reassigned per row.
    ''' </summary>
    Private Function pf_SaveSubCategory(ByRef sFinCode As String, _
                                                ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            pf_SaveSubCategory = True

            Dim sStoredProcedure As String
            sStoredProcedure = "Finproc_M_DCF_Category_DetailInsert"

            Dim prmCashFlowCode As New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            Dim prmCFOPCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            With dgvSubCategory
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)

                            ' CBool(Nothing) is False, so rows whose checkbox was never touched
                            ' are skipped.
                            If CBool(.Cells("Select").Value) = True Then

                                prmCashFlowCode.Value = sFinCode
                                ' The key comes from the hidden Fin_SubCategoryCode column that
                                ' gf_initializeEntities filled.
                                prmCFOPCode.Value = .Cells("Fin_SubCategoryCode").Value

                                gf_ExecuteStoredProcedure(True, _
                                                            CommandType.StoredProcedure, _
                                                                sStoredProcedure, _
                                                                    prmCashFlowCode, _
                                                                        prmCFOPCode)

                            End If

                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveSubCategory = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' For each grid row with an entity key, inserts a category–entity link with its IsGroup and
    ''' IsDefault bits and reads back the new link key. For a row not using the default, it then
    ''' inserts a detail row holding that row's transaction. It stops at the first failing detail
    ''' insert.
    ''' </summary>
    Private Function pf_SaveEntity(ByRef sFinCode As String, _
                                        ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            pf_SaveEntity = True

            Dim i, iGroup As Integer
            iGroup = 0

            Dim sStoredProcedure As String
            sStoredProcedure = "Finproc_M_DCF_Category_EntityInsert"

            Dim prmCode As New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim prmDefault As New SqlParameter("@IsDefault", SqlDbType.Bit)
            Dim prmEntityReturnCode As New SqlParameter("Fin_DCF_Entity_ReturnCode", SqlDbType.Int)

            With dgvEntities
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)

                            ' CStr of a Nothing Tag is "", so rows without an entity key are
                            ' skipped. gf_initializeEntities sets the Tag on every row it adds.
                            If CStr(.Cells("Entity").Tag) <> "" Then

                                iGroup = 0

                                prmCode.Value = sFinCode
                                prmEntityCode.Value = .Cells("Entity").Tag

                                ' Etype 1 becomes IsGroup True and 2 becomes False. So Alpha as a
                                ' group row and Alpha as an entity row are saved as two links told
                                ' apart by this bit.
                                iGroup = CInt(.Cells("IsGroup").Value)

                                If iGroup = 1 Then
                                    prmGroup.Value = True
                                Else
                                    prmGroup.Value = False
                                End If

                                ' The Default cell was set to True at load, so it always holds a
                                ' Boolean when it reaches this parameter.
                                prmDefault.Value = .Cells("Default").Value

                                ' The output direction and a 0 value are set again before each
                                ' call, ready for that row's new link key.
                                prmEntityReturnCode.Direction = ParameterDirection.Output
                                prmEntityReturnCode.Value = 0

                                gf_ExecuteStoredProcedure(True, _
                                                        CommandType.StoredProcedure, _
                                                            sStoredProcedure, _
                                                                prmCode, _
                                                                    prmEntityCode, _
                                                                        prmGroup, _
                                                                            prmDefault, _
                                                                                prmEntityReturnCode)

                                ' Only rows using an override get a detail row, keyed by the link
                                ' key just returned.
                                If prmDefault.Value = False Then

                                    If Not pf_SaveEntityDetail(prmEntityReturnCode.Value, dgvEntities, i) Then
                                        pf_SaveEntity = False
                                        Exit Function
                                    End If

                                End If
                            End If

                        End With

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveEntity = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row for the entity row at iRowIndex. Here sFinCode carries the
    ''' category–entity link key from pf_SaveEntity, not the category key. The transaction key is
    ''' taken from the DCFTranxDesc cell Tag through IsDBNumberNothing.
    ''' </summary>
    Private Function pf_SaveEntityDetail(ByRef sFinCode As String, _
                                        ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef iRowIndex As Integer) As Boolean
        Try

            pf_SaveEntityDetail = True

            Dim sStoredProcedure As String
            sStoredProcedure = "Finproc_M_DCF_Category_Entity_DetailInsert"

            Dim prmCode As New SqlParameter("@Fin_DCF_Entity_Code", SqlDbType.Int)
            Dim prmTranxDescCode As New SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)

            With dgvEntities
                With .Rows(iRowIndex)

                    If CStr(.Cells("Entity").Tag) <> "" Then

                        prmCode.Value = sFinCode
                        prmTranxDescCode.Value = IsDBNumberNothing(.Cells("DCFTranxDesc").Tag)

                        gf_ExecuteStoredProcedure(True, _
                                                CommandType.StoredProcedure, _
                                                    sStoredProcedure, _
                                                        prmCode, _
                                                            prmTranxDescCode)

                    End If

                End With
            End With

        Catch ex As Exception
            pf_SaveEntityDetail = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed Code of category sFinCode in the current group, or "" when no row
    ''' matches. It supplies the old code for audit text. Errors are rethrown so the caller's
    ''' transaction handling takes over.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try

            gf_RetrieveRecord = ""

            Dim strsql As String
            Dim ds As New DataSet
            Dim dt As DataTable

            strsql = "SELECT Code FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" & _
                        " AND Fin_DCF_Category_Code = '" & sFinCode & "'"

            ds = gf_ExecuteDataset(strsql)

            With ds
                If .Tables.Count > 0 Then

                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        gf_RetrieveRecord = Trim(dt.Rows(0).Item("Code"))
                    End If

                    dt = Nothing
                End If
            End With

            ds = Nothing

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With bAll True, deletes the whole category in its own transaction, with an audit row. With
    ''' bAll False, it runs only the detail delete inside the caller's transaction. An empty
    ''' sFinCode returns False at once without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                        ByRef bAll As Boolean, _
                                            ByRef sFormName As String) As Boolean
        Try
            Dim sOldCode As String = ""

            If sFinCode = "" Then Exit Function

            If bAll = True Then
                gf_BeginTrans()
            End If

            Dim prmSubCategoryCode As New SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            prmSubCategoryCode.Value = sFinCode

            '*** delete tables ***'
            '*** delete Sub Category ***'
            Dim strsql As String

            ' Details are removed before the main row in both modes.
            strsql = "Finproc_M_DCF_Category_Detail_Delete"

            gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                            strsql, _
                                                prmSubCategoryCode)

            ' The old code is read for the audit row before the main delete, while the row still
            ' exists.
            If bAll = True Then
                '*** delete main ***'

                '*** audittrail decription ***'
                sOldCode = gf_RetrieveRecord(sFinCode)
                '** audittrail decription **'

                If gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                strsql = "Finproc_M_DCF_Category_Main_Delete"

                gf_ExecuteStoredProcedure(True, _
                                            CommandType.StoredProcedure, _
                                                strsql, _
                                                    prmSubCategoryCode)

                '*** delete main ***'

            End If
            '*********************'
            If bAll = True Then
                ' The commit happens only when this method began the transaction. Otherwise the
                ' caller commits or rolls back.
                gf_CommitTrans()
            End If

            gf_DeleteRecord = True

        Catch ex As Exception
            ' The rollback runs only in the mode that owns the transaction. In the bAll False
            ' mode, gf_SaveRecord rolls back on the False result.
            If bAll = True Then
                gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)

            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a category into the form. It fills the code, description and transaction lookup,
    ''' rebuilds both grids, ticks the saved sub-categories, applies the visibility filter again,
    ''' and then unlocks and fills the overridden entity rows. The grids are rebuilt before any
    ''' ticks or overrides are applied, because rebuilding clears them.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                        ByRef txtCode As DrateTix.FMerge_TextBox, _
                                            ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                                ByRef cboHeader As DrateTix.FMerge_LookUp, _
                                                    ByRef cboDCFTranxDesc As DrateTix.FMerge_LookUp, _
                                                        ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                                            ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, _
                                                                ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim ds As New DataSet
            Dim i As Integer = 0
            Dim strSQL As String

            '*** data for CF main ***'
            strSQL = "SELECT * FROM M_DCF_Category_Main WITH (NOLOCK) WHERE Fin_DCF_Category_Code = '" & sFinCode & "'"

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    ' The lookups are configured before ReturnID sets the transaction lookup from
                    ' the stored key below.
                    gf_IntializeForm(cboHeader, cboDCFTranxDesc)

                    Dim dt As DataTable
                    Dim dr As DataRow

                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then

                        dr = dt.Rows(0)

                        txtCode.Text = Trim(IsDBStrNull(dr.Item("Code")))
                        txtDesc.Text = Trim(IsDBStrNull(dr.Item("Description")))

                        ' The lookup is set by the stored key rather than the display text.
                        cboDCFTranxDesc.ReturnID(Trim(IsDBStrNull(dr.Item("Fin_DCF_TranxDesc_Code"))), "Fin_DCF_TranxDesc_Code")

                        dr = Nothing
                    End If

                    dt = Nothing
                End If
            End With
            '************************'

            '*** data for CF sub category ***'

            gf_initializeEntities(dgvSubCategory, dgvEntities, sFinCode, chkShowAll)

            strSQL = "SELECT Fin_SubCategoryCode FROM M_DCF_Category_Detail WITH (NOLOCK) WHERE Fin_DCF_Category_Code = '" & sFinCode & "'"

            ds.Dispose()

            ds = gf_NewExecuteDataset(strSQL)

            Dim rowSub() As DataRow

            With dgvSubCategory

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        If ds.Tables.Count > 0 Then
                            If ds.Tables(0).Rows.Count > 0 Then
                                ' The DataTable filter quotes the grid's key. For example, key 5
                                ' gives "Fin_SubCategoryCode = '5'". A match ticks the row and no
                                ' match unticks it. When no sub-categories are saved, the ticks
                                ' stay Nothing, which also counts as unticked.
                                rowSub = ds.Tables(0).Select("Fin_SubCategoryCode = '" & .Rows(i).Cells("Fin_SubCategoryCode").Value & "'")

                                If rowSub.Length > 0 Then
                                    .Rows(i).Cells("Select").Value = True
                                Else
                                    .Rows(i).Cells("Select").Value = False
                                End If

                            End If
                        End If
                    Next
                End If

            End With

            '*********************************'

            '*** initialize DCF Category Sub ***'

            gf_initializeSubCat(dgvSubCategory, sFinCode, chkShowAll)

            '**********************************'

            '*** data for CF entity details ***'

            strSQL = "SELECT EntityCode, IsGroup, IsDefault, ISNULL(B.Fin_DCF_TranxDesc_Code,0) AS Fin_DCF_TranxDesc_Code, " & _
                       "       ISNULL(C.Code,'') AS TranxDescCode, ISNULL(C.Description,'') AS TranxDesc FROM M_DCF_Category_Entity A WITH (NOLOCK) INNER JOIN " & _
                       "M_DCF_Category_Entity_Detail B WITH (NOLOCK) ON " & _
                       "     A.Fin_DCF_Entity_Code = B.Fin_DCF_Entity_Code  " & _
                       "    LEFT JOIN M_DCF_TranxDesc C WITH (NOLOCK) ON ISNULL(B.Fin_DCF_TranxDesc_Code,0) = C.Fin_DCF_TranxDesc_Code" & _
                       " WHERE Fin_DCF_Category_Code = '" & sFinCode & "' AND IsDefault = 0"

            ' Only overridden links (IsDefault = 0) that have a detail row are returned. A missing
            ' transaction becomes key 0 with an empty code and description.
            ds.Dispose()
            ds = gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then

                    Dim dt As DataTable, dr As DataRow
                    Dim bIsGroup As Boolean
                    Dim iEnType As Integer = 0

                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then

                        For i = 0 To dt.Rows.Count - 1

                            dr = dt.Rows(i)

                            ' The saved bit is mapped back to Etype 1 or 2 to match the grid's
                            ' hidden IsGroup cell, so a group row and an entity row with the same
                            ' code are told apart.
                            bIsGroup = dr("IsGroup")
                            iEnType = 0

                            If bIsGroup Then
                                iEnType = 1
                            Else
                                iEnType = 2
                            End If

                            If dgvEntities.Rows.Count > 0 Then
                                For j As Integer = 0 To dgvEntities.Rows.Count - 1

                                    If IsDBStrNull(dgvEntities.Rows(j).Cells("Entity").Tag) <> "" Then

                                        ' A row matches only when both the entity key and the
                                        ' Etype agree. The matching row gets Default unticked, an
                                        ' editable white transaction cell, the saved key in its
                                        ' Tag and the description as its Value.
                                        If dgvEntities.Rows(j).Cells("Entity").Tag = dr("EntityCode") _
                                            And dgvEntities.Rows(j).Cells("IsGroup").Value = iEnType Then
                                            dgvEntities.Rows(j).Cells("Default").Value = False
                                            dgvEntities.Rows(j).Cells("DCFTranxDesc").ReadOnly = False
                                            dgvEntities.Rows(j).Cells("DCFTranxDesc").Style.BackColor = Color.White
                                            dgvEntities.Rows(j).Cells("DCFTranxDesc").Tag = IsDBStrNull(dr.Item("Fin_DCF_TranxDesc_Code"))

                                            dgvEntities.Rows(j).Cells("DCFTranxDesc").Value = IsDBStrNull(dr.Item("TranxDesc"))

                                        End If

                                    End If

                                Next
                            End If

                            dr = Nothing

                        Next

                        ' Clears the grid's selection after the override rows are filled.
                        dgvEntities.ClearSelection()
                    End If

                    dt = Nothing
                End If
            End With
            ds = Nothing

            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the save right (blnIsSave True) or the delete right (False) on the form key
    ''' "CashFlowSetup" for UserGroupId. An exception returns False, which denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("CashFlowSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region

End Class
