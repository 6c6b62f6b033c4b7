' Maintains a setup record that ties one notes template to a list of variance-posting rows, where
' each row pairs a source cell with a target cell and carries a nature and a from/to range. The
' form initializers fill the summary grid with the current group's records and build an 11-column
' detail grid. The lookup and description methods then feed the grid's lookup columns and fill in
' hidden codes after each pick. gf_Validate checks the header fields, database uniqueness and the
' detail rows before gf_SaveRecord writes the header and every detail row inside one transaction;
' on an update the old rows are deleted first. gf_RetrieveRecord reloads a saved record into the
' controls, and gf_DeleteRecord removes one with an audit entry. Some methods address detail
' columns by position 0 to 10 and others by name, so the layout built by the detail initializer
' must stay in step with all of them.
Option Explicit On

Imports Microsoft.VisualBasic
Imports FMergeBusiness
Imports System.Data

Public Class clsM_NTFS_VarPostingV2
    Inherits clsData

    ''' <summary>
    ''' The five parameterless overrides have no body, so each returns its type's default (False or
    ''' Nothing); the form's work is done by the overloads below that take its controls.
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
    ''' Binds every variance-posting record of the current group, joined to its template, to the
    ''' summary grid and configures the template lookup. Because of the INNER JOIN, a record whose
    ''' Fin_Notes_Code has no row in the template table is not listed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp) As Boolean
        Dim dsDetail As DataSet
        Dim sSQLCmd As String
        Try
            sSQLCmd = "SELECT Fin_Notes_MVarianceCode, NTAVarianceCode, " & _
                "NTAVarianceDesc, A.Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description FROM " & _
                "M_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                "ORDER BY NTAVarianceCode"
            ' Only the first table of the result is used; the SELECT returns exactly one.
            dsDetail = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dgvSummary.dgvData
                ' The grid generates its columns from the bound table, so the column renames and
                ' hides below only work after DataSource is set.
                .DataSource = dsDetail.Tables(0)
                .Refresh()
                ' The two key columns stay in the bound data for code that reads them, but are
                ' hidden from the user.
                .Columns("Fin_Notes_MVarianceCode").Visible = False
                .Columns("Fin_Notes_Code").Visible = False
                .Columns("NTAVarianceCode").HeaderText = "Variance Posting Code"
                .Columns("NTAVarianceDesc").HeaderText = "Variance Posting Description"
                .Columns("Notes_Main_Code").HeaderText = "NTFS Template Code"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
            End With
            ' The lookup is given its query in separate SELECT, WHERE and ORDER BY parts and shows
            ' Notes_Main_Description. Validation and save read the selected row's Fin_Notes_Code
            ' through Text("Fin_Notes_Code"), and retrieval selects a row with ReturnID on that
            ' same column.
            With cboNTFSTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, " & _
                    "Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing: hidden source codes at 0 and 1, the source lookup
    ''' pair at 2 and 3, hidden target codes at 4 and 5, the target lookup pair at 6 and 7, nature
    ''' at 8, and number boxes at 9 and 10. gf_DatagridLookupColumnTB and gf_GetChartOfAccDesc use
    ''' these positions, while validate, save and retrieve use the names, so both must stay as set
    ''' here.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvDetail
                ' Rows are cleared before columns, so a re-initialization during retrieval always
                ' leaves an empty grid for the detail load to fill.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_SourceNotes_SubCategory_Code"
                .Columns(0).Name = "Fin_SourceNotes_SubCategory_Code"
                ' A hidden code column keeps its name in the Tag, but the values that matter are
                ' stored on each cell's own Tag by the lookup and retrieval code.
                .Columns(0).Tag = "Fin_SourceNotes_SubCategory_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Fin_SourceNotes_SubTranx_Code"
                .Columns(1).Name = "Fin_SourceNotes_SubTranx_Code"
                .Columns(1).Tag = "Fin_SourceNotes_SubTranx_Code"
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Source Cell"
                .Columns(2).Name = "SourceCell"
                ' Both source and target lookup columns carry the Tag "Fin_Code", which
                ' gf_DatagridLookupColumnTB passes as the first argument to AddLookupData.
                .Columns(2).Tag = "Fin_Code"
                ' Width is the header length times a factor: "Source Cell" has 11 characters, so
                ' 11 × 54 = 594.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 54


                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Source Cell Description"
                .Columns(3).Name = "SourceCellDescription"
                .Columns(3).Tag = "Fin_Code"
                ' "Source Cell Description" has 23 characters, giving 23 × 27 = 621.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 27

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Fin_TargetNotes_SubCategory_Code"
                .Columns(4).Name = "Fin_TargetNotes_SubCategory_Code"
                .Columns(4).Tag = "Fin_TargetNotes_SubCategory_Code"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Fin_TargetNotes_SubTranx_Code"
                .Columns(5).Name = "Fin_TargetNotes_SubTranx_Code"
                .Columns(5).Tag = "Fin_TargetNotes_SubTranx_Code"
                .Columns(5).Visible = False

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Target Cell"
                .Columns(6).Name = "TargetCell"
                .Columns(6).Tag = "Fin_Code"
                ' "Target Cell" gives 11 × 21 = 231.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 21
                ' Target, nature and range columns start read-only with a beige background;
                ' gf_RetrieveRecord turns the cells of loaded rows white and editable one by one.
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Target Cell Description"
                .Columns(7).Name = "TargetCellDescription"
                .Columns(7).Tag = "Fin_Code"
                ' "Target Cell Description" gives 23 × 13 = 299.
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 13
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Nature"
                .Columns(8).Name = "Nature"
                .Columns(8).Tag = "Nature"
                ' "Nature" gives 6 × 20 = 120.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 20
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "From Range"
                .Columns(9).Name = "FromRange"
                ' "From Range" gives 10 × 8 = 80.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 8
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "To Range"
                .Columns(10).Name = "ToRange"
                ' "To Range" gives 8 × 10 = 80, the same width as From Range.
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 10
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Prepares the editor for a clicked detail column. Source columns 2 and 3 call the cell
    ''' procedure with mode '0' and the formula-cell flag. Target columns 6 and 7 use mode '1' and
    ''' the same-category flag. Nature at 8 lists system parameters, and every other column gets a
    ''' number box. In each code/description pair both columns run the same command and differ only
    ''' in the display column, "Cell" or "CellDescription".
    ''' </summary>
    Public Sub gf_DatagridLookupColumnTB(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, _
                                         ByRef sFinNote As String, ByRef sSourceCellCode As String, _
                                         ByRef blnFormulaCellWithZero As Boolean, ByRef blnTargetSameCat As Boolean, _
                                         ByRef sTargetCellCode As String)
        Dim sColumn As String
        Dim sSQLCmd As String
        Dim sWhereClause As String
        Dim sFormulaCell As String
        Dim sSameCat As String

        Try

            ' Stays empty for the procedure lookups, because an EXEC command cannot take a WHERE
            ' clause; only the nature case sets one.
            sWhereClause = ""

            Select Case iClickColumn
                Case 2, 3
                    sFormulaCell = ""
                    ' The flag is written into the SQL text as a bare bit literal, so True becomes
                    ' 1 and False becomes 0.
                    If blnFormulaCellWithZero = True Then
                        sFormulaCell = "1"
                    Else
                        sFormulaCell = "0"
                    End If
                    ' Every text argument has its single quotes doubled so it stays inside its
                    ' literal (O'Neil becomes 'O''Neil'). Arguments in order: template, mode '0',
                    ' source cell code, formula flag, same-category 0, target cell code. With the
                    ' box ticked the middle reads "..., 1, 0, ...".
                    sSQLCmd = "EXEC Movement_NotesV2_InitializeVarPostSetupCell '" & Strings.Replace(sFinNote, "'", "''") & "', '0', '" & Strings.Replace(sSourceCellCode, "'", "''") & "', " & sFormulaCell & ", 0, '" & Strings.Replace(sTargetCellCode, "'", "''") & "'"
                    If iClickColumn = 2 Then
                        sColumn = "Cell"
                    Else
                        sColumn = "CellDescription"
                    End If

                    ' The column's Tag, the connection string, the command, the where clause and
                    ' the display column are passed, followed by fixed arguments that match the
                    ' target case exactly.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLCmd, _
                                               sWhereClause, sColumn, "", "TortaLio", _
                                               "W_NTFS_TemplateSetup", True)
                Case 6, 7
                    sSameCat = ""
                    If blnTargetSameCat = True Then
                        sSameCat = "1"
                    Else
                        sSameCat = "0"
                    End If
                    ' The target lookup fixes the formula flag at 0 and passes the same-category
                    ' flag in the fifth position instead, so ticking that box gives "..., 0, 1,
                    ' ...".
                    sSQLCmd = "EXEC Movement_NotesV2_InitializeVarPostSetupCell '" & Strings.Replace(sFinNote, "'", "''") & "', '1', '" & Strings.Replace(sSourceCellCode, "'", "''") & "', 0, " & sSameCat & ", '" & Strings.Replace(sTargetCellCode, "'", "''") & "'"
                    If iClickColumn = 6 Then
                        sColumn = "Cell"
                    Else
                        sColumn = "CellDescription"
                    End If
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLCmd, _
                                               sWhereClause, sColumn, "", "TortaLio", _
                                               "W_NTFS_TemplateSetup", True)
                Case 8
                    ' ParameterID is aliased as Nature, the same name as column 8's Tag, and the
                    ' Description column is what the user sees.
                    sSQLCmd = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                    sWhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                    sColumn = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLCmd, _
                                          sWhereClause, sColumn, "", "", _
                                          "", True)
                Case Else
                    ' Any other column index, including the range columns 9 and 10, is edited as a
                    ' number box with the arguments True, 0, 0.
                    dgvDetails.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a lookup pick. It resolves the picked cell's Tag through the cell procedure in
    ''' mode 2 and fills the row's hidden subcategory and subtranx codes, plus the other half of the
    ''' code/description pair. A new source clears everything on the target side and the nature; a
    ''' new target clears only the nature.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef iRow As Integer, ByRef sFinNote As String)
        Dim ds As New DataSet
        Dim sSql As String
        Dim i As Integer
        Try
            With dgvDetails
                ' An emptied cell loses its Tag, so validation and save treat it as unset; the
                ' rest of the row is left as it is.
                If IsDBStrNull(dgvDetails(iCol, iRow).Value) = "" Then
                    dgvDetails(iCol, iRow).Tag = ""
                Else
                    ' Only a cell whose Tag was set by a lookup pick is resolved; text typed
                    ' without a pick changes nothing.
                    If IsDBStrNull(dgvDetails(iCol, iRow).Tag) > "" Then
                        Select Case iCol
                            Case 2, 3
                                ' Here the template and cell code are bound as parameters instead
                                ' of quoted literals. Mode 2 is called with both flags 0 and
                                ' target '0'.
                                sSql = "EXEC Movement_NotesV2_InitializeVarPostSetupCell @FinNote, 2, " & _
                                    "            @CellCode, 0, 0, '0'"
                                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, _
                                    lf_TextParameter("@FinNote", sFinNote), _
                                    lf_TextParameter("@CellCode", dgvDetails(iCol, iRow).Tag))
                                ' Only the first returned row is read; if the procedure returns no
                                ' rows, Rows(0) throws and the catch reports the error. Hidden
                                ' code cells get both Tag and Value because validation and save
                                ' read the Tag.
                                dgvDetails(0, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString
                                dgvDetails(0, iRow).Value = ds.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString

                                dgvDetails(1, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString
                                dgvDetails(1, iRow).Value = ds.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString

                                ' Picking the code in column 2 fills the description in column 3,
                                ' and the reverse; both cells then hold the same Fin_Code in their
                                ' Tag.
                                Select Case iCol
                                    Case 2
                                        dgvDetails(3, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Code").ToString
                                        dgvDetails(3, iRow).Value = ds.Tables(0).Rows(0).Item("CellDescription").ToString
                                    Case 3
                                        dgvDetails(2, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Code").ToString
                                        dgvDetails(2, iRow).Value = ds.Tables(0).Rows(0).Item("Cell").ToString
                                End Select

                                ' A new source invalidates the current target and nature, so
                                ' columns 4 to 8 are blanked (hidden target codes, both target
                                ' cells, nature); the ranges in 9 and 10 are kept.
                                For i = 4 To 8
                                    dgvDetails(i, iRow).Tag = ""
                                    dgvDetails(i, iRow).Value = ""
                                Next

                            Case 6, 7
                                sSql = "EXEC Movement_NotesV2_InitializeVarPostSetupCell @FinNote, 2, " & _
                                    "            @CellCode, 0, 0, '0'"
                                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, _
                                    lf_TextParameter("@FinNote", sFinNote), _
                                    lf_TextParameter("@CellCode", dgvDetails(iCol, iRow).Tag))
                                dgvDetails(4, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString
                                dgvDetails(4, iRow).Value = ds.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString

                                dgvDetails(5, iRow).Tag = ds.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString
                                dgvDetails(5, iRow).Value = ds.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString

                                Select Case iCol
                                    Case 6
                                        dgvDetails(7, dgvDetails.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_Code")
                                        dgvDetails(7, dgvDetails.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("CellDescription")
                                    Case 7
                                        dgvDetails(6, dgvDetails.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_Code")
                                        dgvDetails(6, dgvDetails.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("Cell")
                                End Select

                                ' Changing the target keeps the source but blanks the nature
                                ' chosen for the old pair.
                                dgvDetails(8, iRow).Tag = ""
                                dgvDetails(8, iRow).Value = ""

                        End Select
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs ordered checks and stops at the first header failure, marking that control through the
    ''' ErrorProvider. It checks code and description present, no spaces in the code, no leading or
    ''' trailing space in the description, and a template chosen. Code, description and template
    ''' must also be unused by other records in the group. Only then are the detail rows checked,
    ''' and those checks mark every offending cell before returning False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
            ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef sFinCode As String, _
            ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim dtDetail As DataTable
        Dim iSameSC As Integer
        Dim sSpace As String
        Dim rowDelete() As DataRow
        Dim rowNew As DataRow
        Dim iSCNo As Integer
        Dim iRow As Integer
        Dim iSTNo As Integer
        Dim iSR As Integer
        Try
            ' Starts as True; each failing check sets False and exits, so only one header error
            ' shows at a time.
            gf_Validate = True
            ErrorProvider.Clear()

#Region "Chech Textbox empty"
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If
#End Region


            ' Any space anywhere in the code fails, so "VP 01" is rejected while "VP01" passes.
            sSpace = txtCode.Text
            If sSpace.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Non-empty text guarantees at least one character for the first- and last-character
            ' reads. " Sales" fails the leading check and "Sales " fails the trailing one.
            If txtDescription.Text.Trim <> "" Then
                sSpace = txtDescription.Text.Substring(0, 1)
                If sSpace = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                Else
                    sSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sSpace = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If


            If cboNTFSTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSTemplate, clsError.resourcesError.GetString("InvNTFSTemplate"))
                gf_Validate = False
                Exit Function
            End If

            ' Mode 0 checks the code for uniqueness; the next call uses mode 1 for the
            ' description. Each helper clears the ErrorProvider first, which is harmless because
            ' no error is set when they are reached.
            If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, cboNTFSTemplate, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            ' In-memory set of source subcategory and subtranx pairs already seen, used by the
            ' one-source-one-target pass below.
            dtDetail = New DataTable
            dtDetail.Columns.Add("Fin_SourceNotes_SubCategory_Code", GetType(String))
            dtDetail.Columns.Add("Fin_SourceNotes_SubTranx_Code", GetType(String))

            With dgvDetails

                ' The loops below stop at Rows.Count - 2, leaving out the last row, so a grid with
                ' a single row is treated as having no linkage at all.
                If .Rows.Count > 0 Then

                    If .Rows.Count <= 1 Then
                        ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSVariancePostLinkage"))
                        gf_Validate = False
                        Exit Function
                    End If

                    iSTNo = 0
                    ' First pass: a row that has anything filled in must be complete, meaning both
                    ' hidden codes and both lookup Tags on each side plus a non-zero range. Rows
                    ' with nothing filled are skipped. Every missing part sets ErrorText on its
                    ' cell and adds to iSTNo, so all gaps are marked before the check fails.
                    For iRow = 0 To .Rows.Count - 2
                        If IsDBStrNull(.Rows(iRow).Cells("SourceCell").Tag) <> "" Or _
                            IsDBStrNull(.Rows(iRow).Cells("SourceCellDescription").Tag) <> "" Or _
                            IsDBStrNull(.Rows(iRow).Cells("TargetCell").Tag) <> "" Or _
                            IsDBStrNull(.Rows(iRow).Cells("TargetCellDescription").Tag) <> "" Or _
                            IsDBStrNull(.Rows(iRow).Cells("Nature").Tag) <> "" Or _
                            IsDBNumberNull(.Rows(iRow).Cells("FromRange").Value) <> 0 Or _
                            IsDBNumberNull(.Rows(iRow).Cells("ToRange").Value) <> 0 Then

                            If IsDBStrNull(.Rows(iRow).Cells("Fin_SourceNotes_SubCategory_Code").Tag) = "" Then
                                .Rows(iRow).Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("Fin_SourceNotes_SubTranx_Code").Tag) = "" Then
                                .Rows(iRow).Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("SourceCell").Tag) = "" Then
                                .Rows(iRow).Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("SourceCellDescription").Tag) = "" Then
                                .Rows(iRow).Cells("SourceCellDescription").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("Fin_TargetNotes_SubCategory_Code").Tag) = "" Then
                                .Rows(iRow).Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("Fin_TargetNotes_SubTranx_Code").Tag) = "" Then
                                .Rows(iRow).Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("TargetCell").Tag) = "" Then
                                .Rows(iRow).Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                iSTNo = iSTNo + 1
                            End If
                            If IsDBStrNull(.Rows(iRow).Cells("TargetCellDescription").Tag) = "" Then
                                .Rows(iRow).Cells("TargetCellDescription").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                iSTNo = iSTNo + 1
                            End If
                            ' One non-zero bound is enough: From 0, To 100 passes, while both at 0
                            ' fails and marks both range cells.
                            If IsDBNumberNull(.Rows(iRow).Cells("FromRange").Value) = 0 And _
                                IsDBNumberNull(.Rows(iRow).Cells("ToRange").Value) = 0 Then
                                .Rows(iRow).Cells("FromRange").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostRange")
                                .Rows(iRow).Cells("ToRange").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostRange")
                                iSTNo = iSTNo + 1
                            End If
                        End If

                    Next

                    If iSTNo > 0 Then
                        gf_Validate = False
                        Exit Function
                    End If

                    ' Second pass: each row is compared with every later row, walking back from
                    ' the last checked row to iRow + 1, on the source and target cell Tags. A
                    ' match marks the earlier row, so if rows 0 and 3 both link A to B, row 0 gets
                    ' the duplicate error.
                    iSCNo = 0
                    For iRow = 0 To .Rows.Count - 2
                        ' An exception while comparing one row is discarded, and the outer loop
                        ' moves on to the next row.
                        Try
                            For iSR = .Rows.Count - 2 To iRow + 1 Step -1
                                If IsDBStrNull(.Rows(iRow).Cells("SourceCell").Tag) = IsDBStrNull(.Rows(iSR).Cells("SourceCell").Tag) And _
                                    IsDBStrNull(.Rows(iRow).Cells("TargetCell").Tag) = IsDBStrNull(.Rows(iSR).Cells("TargetCell").Tag) Then
                                    .Rows(iRow).Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("DuplicateVariancePostCell")
                                    .Rows(iRow).Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("DuplicateVariancePostCell")
                                    iSCNo = iSCNo + 1
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    Next

                    If iSCNo > 0 Then
                        gf_Validate = False
                        Exit Function
                    End If


                    ' Third pass: a source subcategory and subtranx pair may feed only one row.
                    ' Its first occurrence is stored in dtDetail, and any later row with the same
                    ' pair is marked. If rows 0 and 2 both use source codes 5 and 9, row 2 gets
                    ' the one-source-one-target error.
                    iSameSC = 0
                    For iRow = 0 To .Rows.Count - 2

                        ' The DataTable.Select filter quotes both Tag values as strings, matching
                        ' the String columns defined above.
                        rowDelete = dtDetail.Select("Fin_SourceNotes_SubCategory_Code = '" & IsDBStrNull(.Rows(iRow).Cells("Fin_SourceNotes_SubCategory_Code").Tag) & _
                        "' AND Fin_SourceNotes_SubTranx_Code = '" & IsDBStrNull(.Rows(iRow).Cells("Fin_SourceNotes_SubTranx_Code").Tag) & "'")
                        If rowDelete.Length = 0 Then
                            rowNew = dtDetail.NewRow
                            rowNew("Fin_SourceNotes_SubCategory_Code") = .Rows(iRow).Cells("Fin_SourceNotes_SubCategory_Code").Tag
                            rowNew("Fin_SourceNotes_SubTranx_Code") = .Rows(iRow).Cells("Fin_SourceNotes_SubTranx_Code").Tag
                            dtDetail.Rows.Add(rowNew)
                        Else
                            .Rows(iRow).Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("OneSourceOneTarget")
                            iSameSC = iSameSC + 1
                        End If
                    Next

                    If iSameSC > 0 Then
                        gf_Validate = False
                        Exit Function
                    End If


                Else
                    ' An empty grid fails with the same no-linkage message as a grid holding only
                    ' one row.
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSVariancePostLinkage"))
                    gf_Validate = False
                    Exit Function
                End If


            End With

        Catch ex As Exception
            ' Any exception is reported and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the code (iType 0) or description (any other iType) is not used by another
    ''' record of the same group. When sFinCode is set, the record being edited is left out. A match
    ''' sets the matching error on the text box and returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, _
            ByRef sFinCode As String, ByRef iType As Integer) As Boolean

        Dim ds As DataSet
        Dim sSqlCmd As String
        Dim sObjectCode As String
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            sObjectCode = txtObjext.Text
            sSqlCmd = "SELECT * FROM " & _
                "M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND "
            ' For a new code "VP01" the query becomes WHERE GroupCode = @GroupCode AND
            ' NTAVarianceCode = @ObjectCode. When editing record 12, AND Fin_Notes_MVarianceCode
            ' <> @FinCode is appended, so the record's own row does not count.
            If iType = 0 Then
                sSqlCmd = sSqlCmd & _
                      "NTAVarianceCode = @ObjectCode"
            Else
                sSqlCmd = sSqlCmd & _
                      "NTAVarianceDesc = @ObjectCode"
            End If

            If sFinCode <> "" Then
                sSqlCmd = sSqlCmd & " AND Fin_Notes_MVarianceCode <> @FinCode"
            End If

            ' @FinCode is always supplied, even when the SQL does not reference it for a new
            ' record.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlCmd, _
                lf_TextParameter("@GroupCode", clsData.intGroupId), _
                lf_TextParameter("@ObjectCode", sObjectCode), _
                lf_TextParameter("@FinCode", sFinCode))

            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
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

        Catch ex As Exception
            ' An exception here is passed to the handler with False and fails the check.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' A template may be linked to only one variance-posting record per group. The check uses the
    ''' lookup's selected Fin_Notes_Code and leaves out the record being edited, as the code and
    ''' description check does.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, _
             ByRef sFinCode As String) As Boolean

        Dim ds As DataSet
        Dim sSqlCmd As String
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            sSqlCmd = "SELECT * FROM " & _
                "M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                "Fin_Notes_Code = @FinNotesCode"
            If sFinCode <> "" Then
                sSqlCmd = sSqlCmd & " AND Fin_Notes_MVarianceCode <> @FinCode"
            End If

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlCmd, _
                lf_TextParameter("@GroupCode", clsData.intGroupId), _
                lf_TextParameter("@FinNotesCode", cboNTFSTemplate.Text("Fin_Notes_Code")), _
                lf_TextParameter("@FinCode", sFinCode))

            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboNTFSTemplate, clsError.resourcesError.GetString("InvalidNTFSTemplateUsed"))
                            gf_Validate = False
                            Exit Function
                        End If

                    End With

                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Pre-delete check: refuses deletion when transaction detail rows reference the record, and
    ''' shows the reason in a message box. An empty key passes at once because nothing has been
    ''' saved yet.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Dim ds As DataSet
        Dim sSqlCmd As String
        Dim sMsg As String
        Try
            gf_Validate = True

            If sFinCode = "" Then
                Exit Function
            End If

            ds = New DataSet
            sSqlCmd = "SELECT * FROM Trx_NotesV2_VariancePost_Detail WITH (NOLOCK) " & _
                "WHERE Fin_Notes_MVarianceCode = @FinCode"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlCmd, _
                lf_TextParameter("@FinCode", sFinCode))

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sMsg = "System detected that there are transaction records exists for this selected NTFS Variance Posting Linkage. " & vbNewLine & _
                                "You are not allowed to delete this selected NTFS Variance Posting Linkage."
                            gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Saves header and details in one transaction. A new record is inserted and its key comes back
    ''' through an output parameter. An existing record has its old rows removed first and its
    ''' header updated. An audit entry is written before the header procedure, and the detail rows
    ''' are written last. Any failure rolls everything back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
            ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, _
            ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String, _
            ByRef chkFormulaCellWithZero As CheckBox, ByRef chkTargetSameCat As CheckBox) As Boolean

        Dim parGroupCode As SqlClient.SqlParameter
        Dim parNTAVarianceCode As SqlClient.SqlParameter
        Dim parNTAVarianceDesc As SqlClient.SqlParameter
        Dim parFin_Notes_Code As SqlClient.SqlParameter
        Dim parLoginId As SqlClient.SqlParameter

        Dim parFormulaCellWithZero As SqlClient.SqlParameter
        Dim parTargetSameCat As SqlClient.SqlParameter

        Dim parFin_Notes_MVarianceCodeReturn As SqlClient.SqlParameter

        Dim sStoreProcedureName As String
        Dim sRecordStatus As String = ""
        Dim sFinCodeNew As String
        Dim sOldCode As String = ""
        Dim sDescript As String = ""
        Try
            gf_SaveRecord = True

            ' Parameter sizes bound the header text: code up to 20 characters and description up
            ' to 100.
            parGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parNTAVarianceCode = New SqlClient.SqlParameter("@NTAVarianceCode", SqlDbType.NVarChar, 20)
            parNTAVarianceDesc = New SqlClient.SqlParameter("@NTAVarianceDesc", SqlDbType.NVarChar, 100)
            parFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            parLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            parFormulaCellWithZero = New SqlClient.SqlParameter("@FormulaCellWithZero", SqlDbType.Bit)
            parTargetSameCat = New SqlClient.SqlParameter("@TargetSameCat", SqlDbType.Bit)
            parFin_Notes_MVarianceCodeReturn = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCodeReturn", SqlDbType.Int)

            ' Opened before the delete, the audit and both writes so they commit or roll back
            ' together.
            Call gf_BeginTrans()
            With Me
                If sFinCode = "" Then
                    sStoreProcedureName = "Finproc_M_NotesV2_VariancePost_MainInsert"
                    ' The insert procedure returns the new record's key through this output
                    ' parameter.
                    parFin_Notes_MVarianceCodeReturn.Direction = ParameterDirection.Output
                    parFin_Notes_MVarianceCodeReturn.Value = ""
                    parFin_Notes_MVarianceCodeReturn.Value = 0
                    sRecordStatus = "Insert"
                Else
                    ' The stored code is read before anything changes, so the audit text can
                    ' record a rename, e.g. old "VP01" and new "VP02" give: Code has been change
                    ' from "VP01" to "VP02".
                    sOldCode = gf_RetrieveRecord(sFinCode)
                    If sOldCode <> Trim(txtCode.Text) Then
                        sDescript = "Code has been change from """ & sOldCode & """ to """ & Trim(txtCode.Text) & """"
                    End If
                    sStoreProcedureName = "Finproc_M_NotesV2_VariancePost_MainUpdate"
                    ' For an update the return parameter is replaced by an input
                    ' @Fin_Notes_MVarianceCode carrying the existing key, so the same last
                    ' argument position serves both procedures.
                    parFin_Notes_MVarianceCodeReturn = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
                    parFin_Notes_MVarianceCodeReturn.Value = sFinCode
                    ' bDelete False makes gf_DeleteRecord skip its own transaction and audit
                    ' entry, so the delete runs inside this transaction; bAll is False and the
                    ' template argument is "0".
                    If Not gf_DeleteRecord(sFinCode, 0, False, False, sFormName) Then
                        Call gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sRecordStatus = "Update"
                End If
                parGroupCode.Value = clsData.GroupId
                parNTAVarianceCode.Value = Trim(txtCode.Text)
                parNTAVarianceDesc.Value = Trim(txtDescription.Text)
                parFin_Notes_Code.Value = cboNTFSTemplate.Text("Fin_Notes_Code")
                parLoginId.Value = clsData.intLoginId
                parFormulaCellWithZero.Value = chkFormulaCellWithZero.Checked
                parTargetSameCat.Value = chkTargetSameCat.Checked

                ' The audit entry is written before the header procedure; if it fails, the
                ' transaction is rolled back and nothing is saved.
                If gf_AuditTrialInsert(sFormName, "", "", "", parNTAVarianceCode.Value, "", "", "", "", "", "", "", "", _
                    sDescript, sRecordStatus, True, "") = False Then
                    Call gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' Any failure of the header procedure arrives as an exception at the catch below,
                ' which rolls back.
                gf_ExecuteStoredProcedure(True, _
                CommandType.StoredProcedure, _
                sStoreProcedureName, _
                parGroupCode, _
                parNTAVarianceCode, _
                parNTAVarianceDesc, _
                parFin_Notes_Code, _
                parLoginId, _
                parFormulaCellWithZero, _
                parTargetSameCat, _
                parFin_Notes_MVarianceCodeReturn)

                ' The output value can only be read after the procedure has run; an update keeps
                ' its existing key.
                If sFinCode = "" Then
                    sFinCodeNew = parFin_Notes_MVarianceCodeReturn.Value
                Else
                    sFinCodeNew = sFinCode
                End If

                ' Details are written under the resolved key; a detail failure also rolls back the
                ' header and audit written above.
                If Not gf_SaveRecord(sFinCodeNew, dgvDetail) Then
                    Call gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' Commits only after the delete, audit, header and every detail row have
                ' succeeded.
                Call gf_CommitTrans()

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Call gf_RollbackTrans()
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per grid row whose source and target cell Tags are both set; any row
    ''' lacking either Tag is skipped. The same parameter objects are reused with new values on each
    ''' call.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim parFin_Notes_MVarianceCode = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
        Dim parFin_SourceNotes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_SourceNotes_SubCategory_Code", SqlDbType.Int)
        Dim parFin_SourceNotes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_SourceNotes_SubTranx_Code", SqlDbType.Int)
        Dim parFin_TargetNotes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_TargetNotes_SubCategory_Code", SqlDbType.Int)
        Dim parFin_TargetNotes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_TargetNotes_SubTranx_Code", SqlDbType.Int)
        Dim parSetupNature = New SqlClient.SqlParameter("@SetupNature", SqlDbType.NVarChar, 20)
        Dim parRangeFrom = New SqlClient.SqlParameter("@RangeFrom", SqlDbType.Decimal)
        Dim parRangeTo = New SqlClient.SqlParameter("@RangeTo", SqlDbType.Decimal)
        Dim sStoreProcedureName As String
        Dim i As Integer

        Try
            gf_SaveRecord = True

            sStoreProcedureName = "Finproc_M_NotesV2_VariancePost_DetailInsert"

            parFin_Notes_MVarianceCode.Value = sFinCode

            With dgvDetails

                For i = 0 To .Rows.Count - 1
                    If IsDBStrNull(.Rows(i).Cells("SourceCell").Tag) > "" And _
                       IsDBStrNull(.Rows(i).Cells("TargetCell").Tag) > "" Then

                        parFin_SourceNotes_SubCategory_Code.Value = IsDBStrNull(.Rows(i).Cells("Fin_SourceNotes_SubCategory_Code").Tag)
                        parFin_SourceNotes_SubTranx_Code.Value = IsDBStrNull(.Rows(i).Cells("Fin_SourceNotes_SubTranx_Code").Tag)
                        parFin_TargetNotes_SubCategory_Code.Value = IsDBStrNull(.Rows(i).Cells("Fin_TargetNotes_SubCategory_Code").Tag)
                        parFin_TargetNotes_SubTranx_Code.Value = IsDBStrNull(.Rows(i).Cells("Fin_TargetNotes_SubTranx_Code").Tag)
                        If IsDBStrNull(.Rows(i).Cells("Nature").Tag) = "" Then
                            ' A row with no nature is stored as "-".
                            parSetupNature.Value = "-"
                        Else
                            parSetupNature.Value = .Rows(i).Cells("Nature").Tag
                        End If
                        ' Range cells go through IsDBNumberNull, the same helper the validation
                        ' uses to test them for zero.
                        parRangeFrom.Value = IsDBNumberNull(.Rows(i).Cells("FromRange").Value)
                        parRangeTo.Value = IsDBNumberNull(.Rows(i).Cells("ToRange").Value)

                        gf_ExecuteStoredProcedure(True, _
                        CommandType.StoredProcedure, _
                        sStoreProcedureName, _
                        parFin_Notes_MVarianceCode, _
                        parFin_SourceNotes_SubCategory_Code, _
                        parFin_SourceNotes_SubTranx_Code, _
                        parFin_TargetNotes_SubCategory_Code, _
                        parFin_TargetNotes_SubTranx_Code, _
                        parSetupNature, _
                        parRangeFrom, _
                        parRangeTo)
                    End If
                Next
            End With

        Catch ex As Exception
            ' On failure the error is shown and False returned, which makes the calling save roll
            ' back.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed code of a record in the current group. It returns "" when the record is
    ''' not found or any error occurs, so callers building audit text never see an exception.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim sSQLCmd As String
        Dim dtMain As DataTable
        Try
            gf_RetrieveRecord = ""
            ds = New DataSet
            sSQLCmd = "SELECT NTAVarianceCode FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) " & _
            "WHERE GroupCode = @GroupCode AND Fin_Notes_MVarianceCode = @FinCode"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, _
                lf_TextParameter("@GroupCode", clsData.GroupId), _
                lf_TextParameter("@FinCode", sFinCode))

            With ds
                If .Tables.Count > 0 Then
                    dtMain = .Tables(0)
                    If dtMain.Rows.Count > 0 Then
                        gf_RetrieveRecord = Trim(dtMain.Rows(0).Item("NTAVarianceCode"))
                    End If
                    dtMain = Nothing
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' bDelete True is a user delete: it opens and commits its own transaction and writes a Delete
    ''' audit entry. bDelete False is the call from gf_SaveRecord, which runs inside the caller's
    ''' transaction without auditing. An empty key returns True at once. The template code and bAll
    ''' are passed on to the delete procedure.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, _
            ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim parFin_Notes_MVarianceCode As SqlClient.SqlParameter
        Dim parFin_Notes_Code As SqlClient.SqlParameter
        Dim parAll As SqlClient.SqlParameter
        Dim sStoreProcedureName As String
        Dim sOldCode As String = ""

        Try
            gf_DeleteRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            sOldCode = ""
            If bDelete = True Then
                ' Only a standalone delete owns the transaction; otherwise the caller's open
                ' transaction is used.
                Call gf_BeginTrans()
            End If
            sStoreProcedureName = "Finproc_M_NotesV2_VariancePost_Delete"
            parFin_Notes_MVarianceCode = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
            parFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            parAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            parFin_Notes_MVarianceCode.Value = sFinCode
            parFin_Notes_Code.Value = sFinNote
            parAll.Value = bAll

            'Audit Trias coding
            If bDelete = True Then
                ' The code is read before deletion so the audit entry can still name the record.
                sOldCode = gf_RetrieveRecord(sFinCode)

                If gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", _
                    "", "", "Delete", True, "") = False Then
                    Call gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                'End of Audit Trias coding
            End If

            gf_ExecuteStoredProcedure(True, _
                CommandType.StoredProcedure, _
                sStoreProcedureName, _
                parFin_Notes_MVarianceCode, _
                parFin_Notes_Code, _
                parAll)

            If bDelete = True Then
                Call gf_CommitTrans()
            End If
            gf_DeleteRecord = True


        Catch ex As Exception
            ' Rolls back only a transaction this call opened. In the save path it just returns
            ' False and leaves the rollback to gf_SaveRecord.
            If bDelete = True Then
                Call gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved record: reads the header row, re-initializes the summary grid, template lookup
    ''' and detail grid, fills the header controls, then copies each row returned by the detail
    ''' procedure into the grid. If the record is not found, the controls are left at their
    ''' re-initialized state.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef txtCode As DrateTix.FMerge_TextBox, _
            ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, _
            ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef chkFormulaCellWithZero As CheckBox, _
            ByRef chkTargetSameCat As CheckBox) As Boolean

        Dim dsMain As DataSet
        Dim parFin_Notes_MVarianceCode As SqlClient.SqlParameter
        Dim sStoredProcedureName As String
        Dim rowDestination As DataGridViewRow
        Dim sSQLCmd As String
        Dim i As Integer
        Try
            dsMain = New DataSet
            sSQLCmd = "SELECT * FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) " & _
            "WHERE Fin_Notes_MVarianceCode = @FinCode"
            dsMain = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, _
                lf_TextParameter("@FinCode", sFinCode))

            ' Re-initializing refreshes the summary list and clears the detail grid, so rows from
            ' a previously shown record never remain.
            gf_IntializeForm(dgvSummary, cboNTFSTemplate)
            gf_IntializeForm(dgvDetails)

            With dsMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = Trim(IsDBStrNull(.Item("NTAVarianceCode")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("NTAVarianceDesc")))
                                ' The template is selected by its Fin_Notes_Code, the same column
                                ' that validation and save read back from the lookup.
                                cboNTFSTemplate.ReturnID(IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")
                                chkFormulaCellWithZero.Checked = .Item("FormulaCellWithZero")
                                chkTargetSameCat.Checked = .Item("TargetSameCat")
                            End With
                        End If
                    End With
                End If
            End With

            sStoredProcedureName = "Finproc_M_NotesV2_VariancePost_Detail_Retrieve"
            parFin_Notes_MVarianceCode = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)

            parFin_Notes_MVarianceCode.Value = sFinCode
            ' The header dataset is disposed before the variable is reused for the detail result.
            dsMain.Dispose()
            dsMain = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                sStoredProcedureName, _
                parFin_Notes_MVarianceCode)

            With dsMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one grid row per returned row in a single call; rows 0 to n-1
                            ' are then filled by index.
                            dgvDetails.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                rowDestination = dgvDetails.Rows(i)
                                ' Hidden code cells get the code in both Value and Tag, and each
                                ' lookup pair gets its display text in Value with the shared cell
                                ' code in both Tags. This is the same state gf_GetChartOfAccDesc
                                ' leaves after a pick, which the validation and save read.
                                rowDestination.Cells("Fin_SourceNotes_SubCategory_Code").Value = .Rows(i).Item("Fin_SourceNotes_SubCategory_Code")
                                rowDestination.Cells("Fin_SourceNotes_SubCategory_Code").Tag = .Rows(i).Item("Fin_SourceNotes_SubCategory_Code")
                                rowDestination.Cells("Fin_SourceNotes_SubTranx_Code").Value = .Rows(i).Item("Fin_SourceNotes_SubTranx_Code")
                                rowDestination.Cells("Fin_SourceNotes_SubTranx_Code").Tag = .Rows(i).Item("Fin_SourceNotes_SubTranx_Code")
                                rowDestination.Cells("SourceCell").Value = .Rows(i).Item("SourceCell")
                                rowDestination.Cells("SourceCell").Tag = .Rows(i).Item("SourceCellCode")
                                rowDestination.Cells("SourceCellDescription").Value = .Rows(i).Item("SourceCellDescription")
                                rowDestination.Cells("SourceCellDescription").Tag = .Rows(i).Item("SourceCellCode")
                                rowDestination.Cells("Fin_TargetNotes_SubCategory_Code").Value = .Rows(i).Item("Fin_TargetNotes_SubCategory_Code")
                                rowDestination.Cells("Fin_TargetNotes_SubCategory_Code").Tag = .Rows(i).Item("Fin_TargetNotes_SubCategory_Code")
                                rowDestination.Cells("Fin_TargetNotes_SubTranx_Code").Value = .Rows(i).Item("Fin_TargetNotes_SubTranx_Code")
                                rowDestination.Cells("Fin_TargetNotes_SubTranx_Code").Tag = .Rows(i).Item("Fin_TargetNotes_SubTranx_Code")
                                rowDestination.Cells("TargetCell").Value = .Rows(i).Item("TargetCell")
                                rowDestination.Cells("TargetCell").Tag = .Rows(i).Item("TargetCellCode")
                                ' Loaded rows are made white and editable, overriding the beige
                                ' read-only defaults of the target, nature and range columns.
                                rowDestination.Cells("TargetCell").Style.BackColor = Color.White
                                rowDestination.Cells("TargetCell").ReadOnly = False
                                rowDestination.Cells("TargetCellDescription").Value = .Rows(i).Item("TargetCellDescription")
                                rowDestination.Cells("TargetCellDescription").Tag = .Rows(i).Item("TargetCellCode")
                                rowDestination.Cells("TargetCellDescription").Style.BackColor = Color.White
                                rowDestination.Cells("TargetCellDescription").ReadOnly = False
                                rowDestination.Cells("Nature").Value = .Rows(i).Item("Nature")
                                rowDestination.Cells("Nature").Tag = .Rows(i).Item("Nature")
                                rowDestination.Cells("Nature").Style.BackColor = Color.White
                                rowDestination.Cells("Nature").ReadOnly = False
                                ' Ranges are shown through clsExtended.FormatNumber; the save
                                ' reads them back as numbers with IsDBNumberNull.
                                rowDestination.Cells("FromRange").Value = clsExtended.FormatNumber(.Rows(i).Item("FromRange"), False)
                                rowDestination.Cells("FromRange").Style.BackColor = Color.White
                                rowDestination.Cells("FromRange").ReadOnly = False
                                rowDestination.Cells("ToRange").Value = clsExtended.FormatNumber(.Rows(i).Item("ToRange"), False)
                                rowDestination.Cells("ToRange").Style.BackColor = Color.White
                                rowDestination.Cells("ToRange").ReadOnly = False
                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Wraps any value as an NVarChar parameter holding its string form; Convert.ToString turns
    ''' Nothing and DBNull into "". The size is left unset, so ADO.NET infers it from the value's
    ''' length.
    ''' </summary>
    Private Shared Function lf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlClient.SqlParameter
        Dim parValue As New SqlClient.SqlParameter(sName, SqlDbType.NVarChar)
        parValue.Value = Convert.ToString(oValue)
        Return parValue
    End Function

    ''' <summary>
    ''' Checks the user group's right to save (blnIsSave True) or to delete (False) under the form
    ''' key "NTFSSetup"; any exception denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("NTFSSetup", _
                    clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("NTFSSetup", _
                    clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
