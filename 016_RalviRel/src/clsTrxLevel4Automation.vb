Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports System.Security.AccessControl

''' <summary>
''' Holds the per-screen state for the level-four automation form: the tables declared below live as
''' long as the instance, so loading, saving, exporting and processing are meant to run on one
''' instance after Datatable has added their columns. Every method reaches grid cells by the fixed
''' indexes or column Names set up in gf_IntializeFromatExcelForm, so that layout is shared by all
''' of them.
''' </summary>
Public Class clsTrxLevel4Automation
    Inherits FMergeBusiness.clsData

#Region "Local Declaration"
    ''' <summary>
    ''' Container for dtL4; gf_Load clears its first table at the start of every load, so codes
    ''' taken by one import never carry over into the next.
    ''' </summary>
    Dim DsLevel4BackCode As New DataSet("L4Code")
    ''' <summary>
    ''' Codes taken during the current load, one row per grid row that got an explicit or generated
    ''' level-four code, keyed by the level-three key as text; gf_AutoGenerateLevel4Code reads the
    ''' highest code per key from here so two rows under the same level three do not receive the
    ''' same generated code. It has no columns until Datatable runs.
    ''' </summary>
    Dim dtL4 As DataTable = DsLevel4BackCode.Tables.Add("L4")
    ''' <summary>
    ''' DsExport and its Export table stage the rows for the export report; gf_ExportToExcel empties
    ''' and refills the table from the grid, and gf_ExecuteExcel binds its first table as the report
    ''' data source. Its columns also come from Datatable.
    ''' </summary>
    Dim DsExport As New DataSet("DsExport")
    Dim dtExport As DataTable = DsExport.Tables.Add("Export")
    Public gclsReport As MelbeTor.clsReportView

#End Region

#Region "Default"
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

#Region "Function"
    ''' <summary>
    ''' Rebuilds the grid from scratch as twelve columns at fixed indexes: 0–1 L5 code and
    ''' description, 2–3 level-three code and description, 4 level-four end code, 5 hidden entity,
    ''' 6–8 main, sub and segment category, 9 schedule nine, 10 progress, 11 status. It then binds
    ''' the entity lookup to the current group. Errors are reported through gclsError rather than
    ''' thrown to the caller.
    ''' </summary>
    Public Function gf_IntializeFromatExcelForm(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The schedule-nine column is built first but added with Columns.Add after the nine
            ' inserted columns, which places it at index 9; ThreeState False keeps its value a
            ' plain true/false pair, which gf_SaveLoadRecord and gf_ProcessL4 send as a bit
            ' parameter.
            Dim ChkCbo9th As New DataGridViewCheckBoxColumn
            With ChkCbo9th
                .HeaderText = "9th Schedule"
                .Name = "ScheduleNine"
                .ThreeState = False
                .ReadOnly = False
                ' This width is replaced once the column is in the grid, where it becomes the 12
                ' characters of "9th Schedule" times 5, i.e. 60.
                .Width = 3
            End With
            With dgExcel
                ' Clearing rows before columns lets the method run again on a filled grid and
                ' still end with exactly the twelve columns below in the same order.
                .Rows.Clear()
                .Columns.Clear()
                .Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
                'L5 Code
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.Fmerge_TextBox)
                .Columns(0).HeaderText = "L5 Code"
                .Columns(0).Name = "L5Code"
                ' Widths scale with header length: "L5 Code" has 7 characters, so 7 × 20 = 140;
                ' each column uses its own factor, e.g. "L3 Code" gets 7 × 35 = 245.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                ' The L5 columns are filled only from the sheet or the staging table, not typed;
                ' gf_SaveLoadRecord skips any row whose L5 code is blank.
                .Columns(0).ReadOnly = True

                'L5 Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.Fmerge_TextBox)
                .Columns(1).HeaderText = "L5 Description"
                .Columns(1).Name = "L5Description"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40
                .Columns(1).ReadOnly = True

                'L3Code
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "L3 Code"
                .Columns(2).Name = "L3Code"
                .Columns(2).Tag = "Fin_COA_LevelThree_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 35

                'L3Description
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "L3 Description"
                .Columns(3).Name = "L3Description"
                ' Both level-three columns share one lookup key, and gf_Load and
                ' gf_GetChartOfAccDescJournal keep the same Fin_COA_LevelThree_Code in the Tags of
                ' cells 2 and 3, so the account can be picked from either cell.
                .Columns(3).Tag = "Fin_COA_LevelThree_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 22

                'L4End Code
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.Fmerge_NumberBox)
                ' Only the last three digits are entered here; gf_ProcessL4 pads this value to
                ' three characters and appends it to the level-three code text to form the full
                ' account code.
                .Columns(4).HeaderText = "L4 Code(Only 3 Digits)"
                .Columns(4).Name = "L4EndCode"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 6

                'Entity
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.Fmerge_TextBox)
                .Columns(5).HeaderText = "Entity"
                .Columns(5).Name = "Entity"
                .Columns(5).Tag = "EntityCode"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 22
                .Columns(5).ReadOnly = True
                .Columns(5).Visible = False

                'Main Category
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Main Category"
                .Columns(6).Name = "MainCategory"
                ' The main-category Tag drives the sub-category choices: gf_DatagridLookupColumn
                ' filters column 7 by this cell's Tag, and gf_GetChartOfAccDescJournal empties
                ' column 7 whenever the main category is picked again.
                .Columns(6).Tag = "Fin_MainCategoryCode"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 9

                'Sub Category
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Sub Category"
                .Columns(7).Name = "SubCategory"
                .Columns(7).Tag = "Fin_SubCategoryCode"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 8

                'Seg Category
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Segment Category"
                .Columns(8).Name = "SegmentCategory"
                ' The segment choices depend on the level-one code above the row's level three,
                ' which is why gf_DatagridLookupColumn builds this column's query through
                ' gf_SegmentCategory instead of a fixed statement.
                .Columns(8).Tag = "Fin_AccountTypeCode"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 6

                'Schedule Nine
                .Columns.Add(ChkCbo9th)
                ' The width is set after Add because the column only has index 9 from here on; 12
                ' header characters × 5 = 60.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 5

                'Progress
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(10).HeaderText = "Progress"
                .Columns(10).Name = "Progress"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 8
                .Columns(10).ReadOnly = True

                'Status
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.Fmerge_TextBox)
                ' Status receives per-row messages such as "Data is not Complete." from validation
                ' and "Save Completed" or "L4 Code Exist." from the save and process loops; the
                ' process loop colours the cell red when it refuses a row.
                .Columns(11).HeaderText = "Status"
                .Columns(11).Name = "Status"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 8
                .Columns(11).ReadOnly = True
            End With
            With cboEntity
                ' The entity lookup uses the shared connection string, is limited to the current
                ' group through WhereClause, and returns the Description field of the picked row.
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & FMergeBusiness.clsData.GroupId & "'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears every row's error text, status, progress and colour, then checks what the requested
    ''' action needs. For "Save", "Export" and "Process", every row must have the level-three code
    ''' and description, the level-four code, and the main, sub and segment categories. Each
    ''' incomplete row is marked and the result becomes False, but the loop keeps going so all of
    ''' them are marked. Any other Load value only needs txtImportLocation; e.g. Load "Import" with
    ''' a blank path returns False and sets the SelectFile message on that box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtL4Range As DrateTix.FMerge_NumberBox, _
                                ByRef txtExportLocation As DrateTix.FMerge_TextBox, _
                                Optional ByRef Load As String = "Save") As Boolean
        Try
            ' Starts as valid; each failed check below only sets False, and only the empty-grid
            ' and missing-location checks leave early.
            Gf_Validate = True
            ErrorProvider.Clear()

            'Clear Status
            With dgExcel
                If .RowCount > 0 Then

                    ' The reset runs for every action, so messages and red colours from a previous
                    ' save, export or process run disappear before the new checks write their own.
                    For i As Integer = 0 To .RowCount - 1
                        .Rows(i).Cells(0).ErrorText = ""
                        .Rows(i).Cells(1).ErrorText = ""
                        .Rows(i).Cells(2).ErrorText = ""
                        .Rows(i).Cells(3).ErrorText = ""
                        .Rows(i).Cells(4).ErrorText = ""
                        .Rows(i).Cells(5).ErrorText = ""
                        .Rows(i).Cells(6).ErrorText = ""
                        .Rows(i).Cells(7).ErrorText = ""
                        .Rows(i).Cells(8).ErrorText = ""
                        .Rows(i).Cells(9).ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                        ' DoEvents lets the form repaint between rows while this loop runs on the
                        ' UI thread; the save, export and process loops use it the same way after
                        ' each status change.
                        Application.DoEvents()
                    Next
                End If
            End With

            If Load = "Save" Or Load = "Export" Or Load = "Process" Then
                'Data Checking
                With dgExcel
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            ' An unset cell compares equal to the empty string in VB, so a blank
                            ' cell and a never-filled cell both fail; the L5 columns, the hidden
                            ' entity and the schedule-nine box are not part of this check.
                            If CStr(.Rows(i).Cells(2).Value) = "" Or _
                            CStr(.Rows(i).Cells(3).Value) = "" Or _
                            CStr(.Rows(i).Cells(4).Value) = "" Or _
                            CStr(.Rows(i).Cells(6).Value) = "" Or _
                            CStr(.Rows(i).Cells(7).Value) = "" Or _
                            CStr(.Rows(i).Cells(8).Value) = "" Then
                                ' No Exit here, so later rows are still checked and marked; the
                                ' caller sees a single False for any number of incomplete rows.
                                Gf_Validate = False
                                .Rows(i).Cells("Status").Value = "Data is not Complete."
                            End If
                        Next
                    Else
                        ' An empty grid fails Save and Process at once with an error on the grid
                        ' itself; for Export it passes on to the location check below.
                        If Load = "Save" Then
                            ErrorProvider.SetError(dgExcel, "No Data to Save.")
                            Gf_Validate = False
                            Exit Function
                        End If
                        If Load = "Process" Then
                            ErrorProvider.SetError(dgExcel, "No Data to Process.")
                            Gf_Validate = False
                            Exit Function
                        End If
                    End If
                End With

                If Load = "Export" Then
                    ' Export also needs a target folder, because gf_ExportToExcel writes the
                    ' report file under this path.
                    If txtExportLocation.Text = "" Then
                        ErrorProvider.SetError(txtExportLocation, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                        Gf_Validate = False
                        Exit Function
                    End If


                End If


            Else

                ' Every action value other than the three above is treated as an import request,
                ' which needs only a chosen source file.
                If txtImportLocation.Text = "" Then
                    ErrorProvider.SetError(txtImportLocation, FMergeBusiness.clsError.resourcesError.GetString("SelectFile"))
                    Gf_Validate = False
                    Exit Function
                End If
                End If
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception while checking is reported and counts as a failed validation.
            Gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Reads sheet L4COA$ from the path in txtLocation and appends one grid row per sheet row whose
    ''' first column is not blank; rows already in the grid stay. Sheet columns are taken by
    ''' position: 0 L5 code, 1 L5 description, 2 and 3 level-three code and description, 4
    ''' level-four code, 5 main and 6 sub category description, 7 segment description, 8 schedule
    ''' nine. The level three is resolved first for each row, because its key and level-one code
    ''' decide the fallbacks for the level-four code, the categories, the segment and schedule nine.
    ''' </summary>
    Public Function gf_Load(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                               ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                               ByRef cboL4Range As ComboBox) As Boolean
        Try

            Dim lExcelDataset As DataSet
            Dim lDataSet As DataSet
            Dim lstrSQLStatment As String

            lDataSet = New DataSet

            ' Returns True even when ExcelConnection reports failure, in which case nothing is
            ' added; False comes only from the sheet check or an exception.
            gf_Load = True

            ' Emptying the codes taken earlier makes generated codes for this import start again
            ' from the database maximum.
            DsLevel4BackCode.Tables(0).Clear()

            If FMergeBusiness.clsExtended.ExcelConnection(txtLocation.Text, lDataSet, "L4COA$", True) = True Then
                ' One bad level-four cell rejects the whole sheet before any grid row is added,
                ' and the message naming the row has already been shown.
                If pf_ImportCOAExcelValidation(lDataSet) = False Then
                    gf_Load = False
                    Exit Function
                End If

                Dim RecurTable As DataTable = lDataSet.Tables(0)
                Dim Level5COA As String

                If RecurTable.Rows.Count > 0 Then
                    For TableIndex As Integer = 0 To RecurTable.Rows.Count - 1

                        'check if 5th Level is empty
                        If Not FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(0).ToString.Replace("'", "''")) = "" Then

                            ' Both values are reset per row so a failed lookup never leaves the
                            ' previous row's level-three key or level-one code in effect.
                            Level5COA = ""
                            Dim Level3Num As String = ""

                            ' The level three must match both its code and its description within
                            ' the current group. The joins up through level two to level one also
                            ' return COA_Level_Code, which later picks the segment-category set
                            ' and decides whether schedule nine is editable. Single quotes in the
                            ' sheet text are doubled before being placed inside the literal.
                            lstrSQLStatment = "SELECT M_COA_LevelThree.Fin_COA_LevelThree_Code, M_COA_LevelOne.COA_Level_Code " & _
                                              "FROM M_COA_LevelThree  WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                              "M_COA_LevelThree.Fin_COA_LevelTwo_Code=M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                              "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code=M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                                              "WHERE M_COA_LevelThree.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                              "M_COA_LevelTwo.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                              "M_COA_LevelOne.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                              "M_COA_LevelThree.COA_LevelThree_Code='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(2).ToString.Replace("'", "''")) & "' AND " & _
                                              "M_COA_LevelThree.Description='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(3).ToString.Replace("'", "''")) & "' "


                            lExcelDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQLStatment)

                            ' The grid row is added before the lookup outcome is known, so every
                            ' non-blank sheet row appears, and all writes below target that row
                            ' through RowCount - 1.
                            dgExcel.Rows.Add()
                            If lExcelDataset.Tables(0).Rows.Count > 0 Then
                                ' Only the first match is used; Level3Num becomes the key handed
                                ' to every fallback below, and Level5COA holds the level-one code.
                                Level3Num = lExcelDataset.Tables(0).Rows(0)("Fin_COA_LevelThree_Code")
                                Level5COA = lExcelDataset.Tables(0).Rows(0)("COA_Level_Code")

                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(0).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(1).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(2).ToString)
                                ' The key goes into the Tags of both level-three cells;
                                ' gf_SaveLoadRecord reads it from cell 2 and gf_ProcessL4 from the
                                ' L3Code cell, while the Values keep the sheet text.
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Tag = Level3Num
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(3).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Tag = Level3Num
                            Else
                                ' When no level three matches, the L5 cells are filled but the
                                ' level-three cells stay blank with an error. The empty Level3Num
                                ' and Level5COA then send the category, segment and schedule-nine
                                ' steps to their error or skip branches.
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(0).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(1).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).ErrorText = "Error - Level 3 not Exist." & vbCrLf & _
                                "Please check back excel file"
                            End If

                            'L4
                            If Not FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(4).ToString) = "" Then
                                ' An explicit code of up to three characters is shown as typed and
                                ' recorded in dtL4, through FormatNumber, under this row's
                                ' level-three key, so a later row with a blank code under the same
                                ' level three is numbered after it. A blank cell instead goes to
                                ' gf_AutoGenerateLevel4Code, which writes the cell itself.
                                If Len(FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(4).ToString)) <= 3 Then
                                    Dim dr As DataRow
                                    dr = dtL4.NewRow
                                    dr("FinCOALevelThreeCode") = Level3Num
                                    dr("L4Code") = FMergeBusiness.clsExtended.FormatNumber(RecurTable.Rows(TableIndex)(4).ToString, False)
                                    dtL4.Rows.Add(dr)

                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(4).ToString)
                                Else
                                    ' Longer values leave the cell empty with an error text, so
                                    ' gf_Validate later marks the row incomplete.
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).ErrorText = "Error - only 3 digits is allowed."
                                End If

                            Else
                                'Auto Generate 3 Digits
                                gf_AutoGenerateLevel4Code(Level3Num, dgExcel, cboL4Range)
                            End If

                            'Main Category + Sub Category
                            lstrSQLStatment = "SELECT M_CashFlow_MainCategory.Fin_MainCategoryCode,M_CashFlow_SubCategory.Fin_SubCategoryCode " & _
                                             "FROM M_CashFlow_SubCategory WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory WITH (NOLOCK) ON " & _
                                             "M_CashFlow_SubCategory.Fin_MainCategoryCode= M_CashFlow_MainCategory.Fin_MainCategoryCode " & _
                                             "WHERE M_CashFlow_SubCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                             "M_CashFlow_MainCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                             "M_CashFlow_SubCategory.Description ='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(6).ToString.Replace("'", "''")) & "' AND " & _
                                             "M_CashFlow_MainCategory.Description='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(5).ToString.Replace("'", "''")) & "' "


                            ' The statement built above resolves the sheet's main and sub category
                            ' descriptions as a joined pair within the group, so a sub category
                            ' described under a different main category does not match.
                            lExcelDataset.Dispose()
                            lExcelDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQLStatment)

                            If lExcelDataset.Tables(0).Rows.Count > 0 Then
                                ' On a match the cells show the sheet text and carry the category
                                ' keys in their Tags; the sub-category key is what
                                ' gf_SaveLoadRecord saves.
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(5).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Tag = lExcelDataset.Tables(0).Rows(0)("Fin_MainCategoryCode")
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(6).ToString)
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Tag = lExcelDataset.Tables(0).Rows(0)("Fin_SubCategoryCode")
                            Else
                                ' Without a match, a known level three lets both categories be
                                ' copied from an existing level-four account under it; with no
                                ' level three, both cells only get an error.
                                If Not Level3Num = "" Then
                                    gf_AutoGenerateMainCatSubCatSegCat(Level3Num, dgExcel, "MainSubCat")
                                Else
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).ErrorText = "Inccorrect Main Category." & vbCrLf & _
                                                                                        "Please check back excel file"
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).ErrorText = "Inccorrect Sub Category." & vbCrLf & _
                                                                                            "Please check back excel file"
                                End If
                            End If

                            'Segment Category
                            If Not Level5COA = "" Then
                                ' gf_SegmentCategory limits the search to the account types
                                ' allowed for this level-one code and matches the sheet's segment
                                ' description among them; for a level-one code it does not list,
                                ' it returns an empty table, so the fallback below runs.
                                Dim SegCatDt As DataTable = gf_SegmentCategory(Level5COA, FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)(7).ToString.Replace("'", "''"))).Tables(0)
                                If SegCatDt.Rows.Count > 0 Then
                                    ' lDataSet.Tables(0) is the same table as RecurTable, so this
                                    ' is the sheet's segment text from column 7.
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Value = FMergeBusiness.clsExtended.IsDBStrNull(lDataSet.Tables(0).Rows(TableIndex)(7).ToString)
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Tag = SegCatDt.Rows(0)("Fin_AccountTypeCode")
                                Else
                                    If Not Level3Num = "" Then
                                        ' The segment is copied from an existing level-four
                                        ' account under the same level three; when that account's
                                        ' type no longer resolves, the cell gets an error text
                                        ' instead.
                                        gf_AutoGenerateMainCatSubCatSegCat(Level3Num, dgExcel, "SegCat")
                                    Else
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).ErrorText = "Segment Category No Link to Level 3." & vbCrLf & _
                                                                                                "Please check back excel file"
                                    End If
                                End If
                                SegCatDt = Nothing
                            Else
                                ' Without a level-one code, i.e. when the level three did not
                                ' resolve, the segment cannot be checked and only an error is set.
                                dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).ErrorText = "Level 3 no provided." & vbCrLf & _
                                                                                        "Please check back excel file"
                            End If

                            '9th Schedule
                            If Not Level5COA = "" Then
                                ' Schedule nine is editable only for level-one codes from 60 to 93
                                ' inclusive, compared as integers: "75" is editable, while "95" is
                                ' locked and set to "False". A non-numeric code makes CInt throw,
                                ' which ends the whole load through the Catch below. When
                                ' Level5COA is empty, the cell is left untouched.
                                If CInt(Level5COA) >= 60 And CInt(Level5COA) <= 93 Then
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).ReadOnly = False
                                    If FMergeBusiness.clsExtended.IsDBStrNull(lDataSet.Tables(0).Rows(TableIndex)(8).ToString) = "" Then
                                        Dim Schedule9 As Boolean
                                        ' A blank sheet cell copies the flag of an existing
                                        ' level-four account under this level three; Schedule9
                                        ' starts False, so it stays False when no such account
                                        ' exists.
                                        gf_AutoGenerateSchedule9(Level3Num, Schedule9)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).Value = Schedule9
                                    Else
                                        ' The sheet text is put into the checkbox cell unchanged.
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).Value = FMergeBusiness.clsExtended.IsDBStrNull(lDataSet.Tables(0).Rows(TableIndex)(8).ToString)
                                    End If
                                Else
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).ReadOnly = True
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).Value = "False"
                                End If
                            End If
                        End If

                    Next
                End If

                RecurTable = Nothing
            End If
        Catch ex As Exception
            ' Rows added before the failure stay in the grid, and the codes recorded in dtL4 so
            ' far remain until the next load.
            gf_Load = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reloads the staging rows saved by gf_SaveLoadRecord for the current group and rebuilds their
    ''' display text. The staging table holds keys, so each key is looked up again for its code and
    ''' description. Rows are appended to the grid, and a key that no longer resolves leaves its
    ''' cells blank without error text. An empty staging set only puts a message on the grid; the
    ''' result stays True.
    ''' </summary>
    Public Function gf_LoadImportExist(ByRef ErrorProvider As ErrorProvider, _
                           ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim lstrSQL As String
            Dim lExcelDataset, lDataSet As DataSet
            gf_LoadImportExist = True

            ' The columns read below by name are L5Code, L5Desc, Fin_COA_LevelThree_Code, L4Code,
            ' Fin_SubCategoryCode, Fin_AccountTypeCode and Schedule_Nine.
            lstrSQL = "SELECT * FROM M_Level4Automation WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'"
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

            Dim RecurTable As DataTable = lDataSet.Tables(0)
            Dim Level5COA As String

            If RecurTable.Rows.Count > 0 Then
                For TableIndex As Integer = 0 To RecurTable.Rows.Count - 1

                    Level5COA = ""

                    dgExcel.Rows.Add()
                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("L5Code").ToString)
                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("L5Desc").ToString)


                    ' Unlike gf_Load, the level three is found by its saved key, not by code and
                    ' description; the joins still return its level-one code for the schedule-nine
                    ' rule below.
                    lstrSQL = "SELECT M_COA_LevelThree.Fin_COA_LevelThree_Code, M_COA_LevelThree.COA_LevelThree_Code, " & _
                                         " M_COA_LevelThree.Description, M_COA_LevelOne.COA_Level_Code " & _
                                         "FROM M_COA_LevelThree  WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                         "M_COA_LevelThree.Fin_COA_LevelTwo_Code=M_COA_LevelTwo.Fin_COA_LevelTwo_Code INNER JOIN " & _
                                         "M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code=M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                                         "WHERE M_COA_LevelThree.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                         "M_COA_LevelTwo.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                         "M_COA_LevelOne.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                         "M_COA_LevelThree.Fin_COA_LevelThree_Code='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("Fin_COA_LevelThree_Code").ToString) & "' "


                    lExcelDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

                    If lExcelDataset.Tables(0).Rows.Count > 0 Then
                        Level5COA = lExcelDataset.Tables(0).Rows(0)("COA_Level_Code")

                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Value = FMergeBusiness.clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(0)("COA_LevelThree_Code").ToString)
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Tag = FMergeBusiness.clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(0)("Fin_COA_LevelThree_Code").ToString)
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Value = FMergeBusiness.clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(0)("Description").ToString)
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Tag = FMergeBusiness.clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(0)("Fin_COA_LevelThree_Code").ToString)
                    End If
                    ' The stored level-four code is shown even when the level three no longer
                    ' resolves.
                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("L4Code").ToString)

                    'Main
                    lstrSQL = "SELECT M_CashFlow_MainCategory.Fin_MainCategoryCode,M_CashFlow_MainCategory.Description AS MainDesc, " & _
                                      "M_CashFlow_SubCategory.Fin_SubCategoryCode,M_CashFlow_SubCategory.Description AS SubDesc " & _
                                         "FROM M_CashFlow_SubCategory WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory WITH (NOLOCK) ON " & _
                                         "M_CashFlow_SubCategory.Fin_MainCategoryCode= M_CashFlow_MainCategory.Fin_MainCategoryCode " & _
                                         "WHERE M_CashFlow_SubCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                         "M_CashFlow_MainCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                         "M_CashFlow_SubCategory.Fin_SubCategoryCode ='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("Fin_SubCategoryCode").ToString) & "' "


                    ' The statement above resolves the main category from the saved sub-category
                    ' key alone, through the join, because the staging row carries no
                    ' main-category key.
                    lExcelDataset.Dispose()
                    lExcelDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

                    If lExcelDataset.Tables(0).Rows.Count > 0 Then
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Value = lExcelDataset.Tables(0).Rows(0)("MainDesc")
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Tag = lExcelDataset.Tables(0).Rows(0)("Fin_MainCategoryCode")
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Value = lExcelDataset.Tables(0).Rows(0)("SubDesc")
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Tag = lExcelDataset.Tables(0).Rows(0)("Fin_SubCategoryCode")
                    End If

                    'SegmentCategory
                    lstrSQL = "SELECT Fin_AccountTypeCode,Description FROM M_AccountType WITH (NOLOCK) " & _
                                         "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                         "AND Fin_AccountTypeCode='" & FMergeBusiness.clsExtended.IsDBStrNull(RecurTable.Rows(TableIndex)("Fin_AccountTypeCode").ToString) & "' "

                    ' The segment category is resolved by its saved key alone, with no level-one
                    ' restriction, unlike the description search in gf_Load.
                    lExcelDataset.Dispose()
                    lExcelDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

                    If lExcelDataset.Tables(0).Rows.Count > 0 Then
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Value = lExcelDataset.Tables(0).Rows(0)("Description")
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Tag = lExcelDataset.Tables(0).Rows(0)("Fin_AccountTypeCode")
                    End If

                    '9th Schedule
                    If Not Level5COA = "" Then
                        ' Compares as strings, character by character; for two-digit codes this
                        ' agrees with the numeric range, e.g. "75" is inside and "95" outside.
                        ' Both branches restore the saved flag; only ReadOnly differs.
                        If Level5COA >= "60" And Level5COA <= "93" Then
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).ReadOnly = False
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).Value = RecurTable.Rows(TableIndex)("Schedule_Nine").ToString
                        Else
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).ReadOnly = True
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(9).Value = RecurTable.Rows(TableIndex)("Schedule_Nine").ToString
                        End If
                    End If
                Next
            Else
                ' Only a message on the grid; the function still returns True.
                ErrorProvider.SetError(dgExcel, "No Import Data Exist.")
            End If

            RecurTable = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_LoadImportExist = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the raw sheet before any grid row is built. An empty sheet shows the NoData message
    ''' and fails. Each non-blank level-four cell must be numeric and below 1000; only the upper
    ''' bound is tested, so "-5" or "1.5" pass here. The first failing row stops the check with a
    ''' message giving its index plus 2, e.g. the first data row is reported as row 2. An exception
    ''' returns False without a message.
    ''' </summary>
    Shared Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet) As Boolean
        Try
            pf_ImportCOAExcelValidation = True

            Dim xRecurTable As DataTable = lExcelDataset.Tables(0)

            If xRecurTable.Rows.Count = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, _
                MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            For ReccurTableIndex As Integer = 0 To (xRecurTable.Rows.Count - 1)


                If Not FMergeBusiness.clsExtended.IsDBStrNull(xRecurTable.Rows(ReccurTableIndex)(4)) = "" Then
                    If Not IsNumeric(xRecurTable.Rows(ReccurTableIndex)(4)) Then
                        gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & _
                                                  "at row " & ReccurTableIndex + 2 & " , is allow number only", MessageBoxButtons.OK, _
                                                  MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    ElseIf (CDbl(FMergeBusiness.clsExtended.IsDBStrNull(xRecurTable.Rows(ReccurTableIndex)(4).ToString())) >= 999 + 1) Then
                        gclsError.gf_ErrorHandler("Invalid Value,is allow 3 digits number only, " & vbCrLf & "at row " & ReccurTableIndex + 2 & " ", MessageBoxButtons.OK, _
                                                 MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function

                    End If
                End If
            Next

            xRecurTable = Nothing
        Catch ex As Exception
            pf_ImportCOAExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Prepares the editor for the clicked cell before it is edited; the column index picks the
    ''' source. Columns 2 and 3 list the group's level-three accounts and return the code or the
    ''' description; 4 gets a number box; 6 lists main categories; 7 lists the sub categories of the
    ''' row's chosen main category; 8 lists the account types allowed for the row's level-one code.
    ''' Other columns get no editor from here.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer)
        Try
            Dim lstrSQLStatement As String
            Dim lstrWhereClause As String = ""
            Dim lstrReturnGridField As String
            Dim lDataSet As DataSet
            Select Case ClickColumn
                Case 2
                    lstrSQLStatement = " SELECT Fin_COA_LevelThree_Code,COA_LevelThree_Code As [Account],Description " & _
                                      " From M_COA_LevelThree WITH (NOLOCK) "
                    ' The ORDER BY rides at the end of the where clause, so the lookup sorts by
                    ' the numeric value of the code, e.g. 9 before 10.
                    lstrWhereClause = "WHERE  GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                          " ORDER BY CAST(COA_LevelThree_Code as NUMERIC) "
                    lstrReturnGridField = "Account"
                    dgExcel.AddLookupData(dgExcel.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, lstrSQLStatement, lstrWhereClause, lstrReturnGridField, "", "", "", True)
                Case 3
                    lstrSQLStatement = " SELECT Fin_COA_LevelThree_Code,COA_LevelThree_Code As [Account],Description " & _
                                      " From M_COA_LevelThree WITH (NOLOCK) "
                    lstrWhereClause = "WHERE  GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                          " ORDER BY CAST(COA_LevelThree_Code as NUMERIC) "
                    lstrReturnGridField = "Description"
                    dgExcel.AddLookupData(dgExcel.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, lstrSQLStatement, lstrWhereClause, lstrReturnGridField, "", "", "", True)

                Case 4
                    dgExcel.AddNumberBox(False, 0, 3)

                Case 6
                    lstrSQLStatement = "SELECT Fin_MainCategoryCode,MainCategoryCode AS [Code],Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                    lstrWhereClause = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'"
                    lstrReturnGridField = "Description"
                    dgExcel.AddLookupData(dgExcel.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, lstrSQLStatement, lstrWhereClause, lstrReturnGridField, "", "", "", True)


                Case 7
                    lstrSQLStatement = "SELECT Fin_SubCategoryCode,SubCategoryCode AS [Code],Description FROM M_CashFlow_SubCategory WITH (NOLOCK)"
                    ' The filter uses the main-category key held in column 6's Tag on the same
                    ' row; gf_GetChartOfAccDescJournal empties column 7 whenever that key is
                    ' picked again.
                    lstrWhereClause = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND  " & _
                                    "Fin_MainCategoryCode='" & dgExcel(6, ClickRow).Tag & "'"
                    lstrReturnGridField = "Description"
                    dgExcel.AddLookupData(dgExcel.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, lstrSQLStatement, lstrWhereClause, lstrReturnGridField, "", "", "", True)

                Case 8

                    ' The row's level-three key from column 2's Tag is walked up to its level-one
                    ' code; without a match, no editor is set for the segment cell.
                    lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT  M_COA_LevelOne.COA_Level_Code " & _
                                                         "FROM M_COA_LevelThree  WITH (NOLOCK) " & _
                                                         " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code=M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                                         "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code=M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                                                         "  WHERE M_COA_LevelThree.GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                                         "AND M_COA_LevelTwo.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND   " & _
                                                         " M_COA_LevelOne.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND  " & _
                                                         " M_COA_LevelThree.Fin_COA_LevelThree_Code='" & dgExcel(2, ClickRow).Tag & "' ")

                    If lDataSet.Tables(0).Rows.Count > 0 Then
                        ' With RetrieveCode 1, gf_SegmentCategory does not search; it fills the
                        ' three ByRef strings with the lookup query, the group filter with the
                        ' allowed account-type codes, and the return field Description.
                        gf_SegmentCategory(lDataSet.Tables(0).Rows(0)("COA_Level_Code"), "", 1, lstrSQLStatement, lstrWhereClause, lstrReturnGridField)
                        dgExcel.AddLookupData(dgExcel.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, lstrSQLStatement, lstrWhereClause, lstrReturnGridField, "", "", "", True)
                    End If


            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a lookup pick in column iCol and completes the row from the key held in the
    ''' selected cell's Tag. Each of the four blocks queries gf_RetrieveRecord with a different
    ''' record type whenever the Tag is set, but only the block whose Case matches iCol writes
    ''' anything. Any error, including a key that matches no record, is swallowed by the empty Catch
    ''' and leaves the row partly updated.
    ''' </summary>
    Public Sub gf_GetChartOfAccDescJournal(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Try

            Dim sqlDataSet As DataSet
            Dim sqlDataSet1 As DataSet
            With dgExcel
                ' Emptying the value also empties the key, so a cleared cell does not keep a key
                ' for the save; Exit Try skips every block below.
                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Try
                End If

                ' IsDBStrNull(...) > "" holds for any non-empty string, so each block runs only
                ' when a key was picked.
                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    sqlDataSet = gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "LevelThree")
                    Select Case iCol
                        Case 2, 3
                            ' A new level three can change the level-one code, and with it the
                            ' allowed segment categories and the schedule-nine rule, so the
                            ' segment and the checkbox are cleared first.
                            .Item(8, .SelectedCells(0).RowIndex).Tag = ""
                            .Item(8, .SelectedCells(0).RowIndex).Value = ""
                            .Item(9, .SelectedCells(0).RowIndex).Value = ""

                            ' Picking the code fills the description cell, and picking the
                            ' description fills the code cell; both Tags end up with the same
                            ' level-three key.
                            If iCol = 2 Then
                                .Item(3, .SelectedCells(0).RowIndex).Tag = sqlDataSet.Tables(0).Rows(0)("Fin_COA_LevelThree_Code").ToString
                                .Item(3, .SelectedCells(0).RowIndex).Value = sqlDataSet.Tables(0).Rows(0)("Description").ToString
                            Else
                                .Item(2, .SelectedCells(0).RowIndex).Tag = sqlDataSet.Tables(0).Rows(0)("Fin_COA_LevelThree_Code").ToString
                                .Item(2, .SelectedCells(0).RowIndex).Value = sqlDataSet.Tables(0).Rows(0)("COA_LevelThree_Code").ToString
                            End If

                            ' Looks up the level-one code of the chosen level three to decide
                            ' whether schedule nine can be edited on this row.
                            sqlDataSet1 = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT  M_COA_LevelOne.COA_Level_Code " & _
                                                                         "FROM M_COA_LevelThree  WITH (NOLOCK) " & _
                                                                         " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code=M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                                                         "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code=M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                                                                         "  WHERE M_COA_LevelThree.GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                                                         "AND M_COA_LevelTwo.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND   " & _
                                                                         " M_COA_LevelOne.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND  " & _
                                                                         " M_COA_LevelThree.Fin_COA_LevelThree_Code='" & sqlDataSet.Tables(0).Rows(0)("Fin_COA_LevelThree_Code").ToString & "' ")

                            If sqlDataSet1.Tables(0).Rows.Count > 0 Then
                                If Not FMergeBusiness.clsExtended.IsDBStrNull(sqlDataSet1.Tables(0).Rows(0)("COA_Level_Code")) = "" Then
                                    ' Same text comparison as in gf_LoadImportExist: for two-digit
                                    ' codes, 60 to 93 inclusive unlock the checkbox, and any other
                                    ' code locks it.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(sqlDataSet1.Tables(0).Rows(0)("COA_Level_Code")) >= "60" And _
                                        FMergeBusiness.clsExtended.IsDBStrNull(sqlDataSet1.Tables(0).Rows(0)("COA_Level_Code")) <= "93" Then
                                        .Item(9, .SelectedCells(0).RowIndex).ReadOnly = False
                                    Else
                                        .Item(9, .SelectedCells(0).RowIndex).ReadOnly = True
                                    End If
                                End If
                            End If
                    End Select
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    sqlDataSet = gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "MainCat")
                    Select Case iCol
                        Case 6
                            ' The sub category is cleared because its choices are filtered by the
                            ' main category.
                            .Item(7, .SelectedCells(0).RowIndex).Tag = ""
                            .Item(7, .SelectedCells(0).RowIndex).Value = ""
                            .Item(6, .SelectedCells(0).RowIndex).Tag = sqlDataSet.Tables(0).Rows(0)("Fin_MainCategoryCode").ToString
                            .Item(6, .SelectedCells(0).RowIndex).Value = sqlDataSet.Tables(0).Rows(0)("Description").ToString

                    End Select
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    sqlDataSet = gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "SubCat")
                    Select Case iCol
                        Case 7
                            .Item(7, .SelectedCells(0).RowIndex).Tag = sqlDataSet.Tables(0).Rows(0)("Fin_SubCategoryCode").ToString
                            .Item(7, .SelectedCells(0).RowIndex).Value = sqlDataSet.Tables(0).Rows(0)("Description").ToString
                    End Select
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    sqlDataSet = gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "SegCat")
                    Select Case iCol
                        Case 8
                            .Item(8, .SelectedCells(0).RowIndex).Tag = sqlDataSet.Tables(0).Rows(0)("Fin_AccountTypeCode").ToString
                            .Item(8, .SelectedCells(0).RowIndex).Value = sqlDataSet.Tables(0).Rows(0)("Description").ToString
                    End Select
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key, code and description of one record chosen by sType: "MainCat", "SubCat",
    ''' "LevelThree" or "SegCat", each filtered by key and current group. For "All" or any other
    ''' value the statement stays empty. On an exception it reports the error and returns Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sType As String) As DataSet
        Try
            Dim lstrSQLStatement As String = ""

            If sType = "All" Then
            ElseIf sType = "MainCat" Then
                lstrSQLStatement = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE Fin_MainCategoryCode='" & sFinCode & "' AND GroupCode='" & FMergeBusiness.clsData.GroupId & "'"

            ElseIf sType = "SubCat" Then
                lstrSQLStatement = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sFinCode & "' AND GroupCode='" & FMergeBusiness.clsData.GroupId & "'"

            ElseIf sType = "LevelThree" Then
                lstrSQLStatement = "SELECT Fin_COA_LevelThree_Code, COA_LevelThree_Code,Description FROM M_COA_LevelThree WITH (NOLOCK) WHERE Fin_COA_LevelThree_Code='" & sFinCode & "' AND GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

            ElseIf sType = "SegCat" Then
                lstrSQLStatement = "SELECT Fin_AccountTypeCode,AccountTypeCode,Description FROM M_AccountType WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_AccountTypeCode ='" & sFinCode & "' "
            End If

            gf_RetrieveRecord = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQLStatement)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Maps a level-one code to a fixed set of AccountTypeCode values and works in two modes. With
    ''' RetrieveCode 0 it returns the Fin_AccountTypeCode of the type in that set whose description
    ''' equals SegDesc; any quotes in SegDesc must already be doubled by the caller. With any other
    ''' RetrieveCode it writes the lookup query, group filter and return field into the ByRef
    ''' strings for gf_DatagridLookupColumn. For example, level-one code "25" with SegDesc "X"
    ''' searches only AccountTypeCode '62.3' with description 'X'.
    ''' </summary>
    Public Function gf_SegmentCategory(ByVal LevelOneCode As String, _
                                       ByVal SegDesc As String, _
                                       Optional ByVal RetrieveCode As Integer = 0, _
                                       Optional ByRef strSQL As String = "", _
                                       Optional ByRef strWhere As String = "", _
                                       Optional ByRef strReturnValue As String = "") As DataSet
        Try
            Dim lstrSQLStatement As String
            ' The String is compared with the numeric Case values after conversion, so "10"
            ' matches Case 10; a code that cannot convert throws, and the empty Catch makes the
            ' function return Nothing.
            Select Case LevelOneCode
                Case 10, 20
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('60','61','62','63') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('60','61','62','63') "
                        strReturnValue = "Description"
                    End If

                Case 25
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('62.3') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('62.3') "
                        strReturnValue = "Description"
                    End If

                Case 30, 40
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('70','71') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('70','71')"
                        strReturnValue = "Description"
                    End If

                Case 36
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('70.3') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('70.3') "
                        strReturnValue = "Description"
                    End If

                Case 50, 51, 52, 55, 56, 59
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('80') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('80') "
                        strReturnValue = "Description"
                    End If

                Case 60
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('10', '34') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('10', '34') "
                        strReturnValue = "Description"
                    End If

                Case 70, 80
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('20','21','22','23','27','28','31','32','34','36','39.1','39.2') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('20','21','22','23','27','28','31','32','34','36','39.1','39.2') "
                        strReturnValue = "Description"
                    End If

                Case 90
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('10','27','28','32','34','35','37','39.1','39.2') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('10','27','28','32','34','35','37','39.1','39.2') "
                        strReturnValue = "Description"
                    End If

                Case 91
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('22','23','27','28','31','32','34','36','39.2') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('22','23','27','28','31','32','34','36','39.2') "
                        strReturnValue = "Description"
                    End If

                Case 93
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('38.1','38.2') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('38.1','38.2') "
                        strReturnValue = "Description"
                    End If

                Case 95
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('40') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('40') "
                        strReturnValue = "Description"
                    End If

                Case 97
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('50') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('50')"
                        strReturnValue = "Description"
                    End If

                Case 98
                    If RetrieveCode = 0 Then
                        lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND AccountTypeCode IN ('55', '80') AND " & _
                            "Description='" & SegDesc & "' "
                    Else
                        strSQL = "SELECT Fin_AccountTypeCode,AccountTypeCode AS [Code],Description FROM M_AccountType WITH (NOLOCK) "
                        strWhere = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "AccountTypeCode IN ('55', '80') "
                        strReturnValue = "Description"
                    End If
                ' Unlisted level-one codes get a statement that matches no row, so a search
                ' returns an empty table; in lookup mode the ByRef strings keep the values they
                ' came in with.
                Case Else
                    lstrSQLStatement = "SELECT Fin_AccountTypeCode FROM M_AccountType WITH (NOLOCK) WHERE 1=0"
            End Select

            gf_SegmentCategory = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQLStatement)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills missing categories on the last grid row by copying them from an existing level-four
    ''' account under the given level three. sType "MainSubCat" takes that account's sub-category
    ''' key, resolves it together with its main category, and writes columns 6 and 7; any other
    ''' sType resolves its account type into the segment column 8. Since it always writes to
    ''' RowCount - 1, it must be called while the row being built is the last one, as gf_Load does.
    ''' Errors are swallowed.
    ''' </summary>
    Public Function gf_AutoGenerateMainCatSubCatSegCat(ByVal FinCOALevelThreeCode As String, _
                                                       ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                                       ByVal sType As String)
        Try
            Dim DsArrayAuto As DataSet
            Dim lstrSQL As String

            ' There is no ORDER BY, so when several level-four accounts sit under this level
            ' three, the first row the database returns supplies the keys.
            lstrSQL = "SELECT Fin_SubCategoryCode,Fin_AccountTypeCode FROM M_COA_LevelFour WITH (NOLOCK) " & _
                      " WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_COA_LevelThree_Code='" & FinCOALevelThreeCode & "'"

            If sType = "MainSubCat" Then
                DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)
                Dim dt = DsArrayAuto.Tables(0)
                ' With no existing level-four account nothing is written and no error is set; the
                ' empty cells are later caught by gf_Validate.
                If dt.Rows.Count > 0 Then

                    'Main Category + Sub Category
                    lstrSQL = " SELECT M_CashFlow_MainCategory.Fin_MainCategoryCode,M_CashFlow_MainCategory.Description AS [MainDesc], " & _
                         " M_CashFlow_SubCategory.Fin_SubCategoryCode, M_CashFlow_SubCategory.Description AS [SubDesc]" & _
                         " FROM M_CashFlow_SubCategory WITH (NOLOCK) INNER JOIN  " & _
                         " M_CashFlow_MainCategory WITH (NOLOCK) ON M_CashFlow_SubCategory.Fin_MainCategoryCode= M_CashFlow_MainCategory.Fin_MainCategoryCode  " & _
                         " WHERE M_CashFlow_SubCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND M_CashFlow_MainCategory.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                         " M_CashFlow_SubCategory.Fin_SubCategoryCode ='" & dt.Rows(0)("Fin_SubCategoryCode") & "'"


                    DsArrayAuto.Dispose()
                    DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

                    Dim dtMainSub = DsArrayAuto.Tables(0)

                    ' The sub-category key is joined to its main category, so both cells come from
                    ' one consistent pair, or both get an error.
                    If dtMainSub.Rows.Count > 0 Then
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(dtMainSub.Rows(0)("MainDesc"))
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).Tag = FMergeBusiness.clsExtended.IsDBStrNull(dtMainSub.Rows(0)("Fin_MainCategoryCode"))
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Value = FMergeBusiness.clsExtended.IsDBStrNull(dtMainSub.Rows(0)("SubDesc"))
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).Tag = FMergeBusiness.clsExtended.IsDBStrNull(dtMainSub.Rows(0)("Fin_SubCategoryCode"))
                    Else
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(6).ErrorText = "Inccorrect Main Category." & vbCrLf & _
                                                                           "Please check back excel file"
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(7).ErrorText = "Inccorrect Sub Category." & vbCrLf & _
                                                                              "Please check back excel file"
                    End If
                    dtMainSub = Nothing
                End If
                dt = Nothing
            Else
                DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

                Dim dt = DsArrayAuto.Tables(0)
                If dt.Rows.Count > 0 Then

                    'Seg Cat
                    lstrSQL = "SELECT Fin_AccountTypeCode,Description FROM M_AccountType WITH (NOLOCK) " & _
                                     "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' " & _
                                     "AND Fin_AccountTypeCode='" & dt.Rows(0)("Fin_AccountTypeCode") & "' "

                    DsArrayAuto.Dispose()
                    DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)


                    Dim dtSeg = DsArrayAuto.Tables(0)
                    If dtSeg.Rows.Count > 0 Then
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Value = FMergeBusiness.clsExtended.IsDBStrNull(dtSeg.Rows(0)("Description"))
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).Tag = FMergeBusiness.clsExtended.IsDBStrNull(dtSeg.Rows(0)("Fin_AccountTypeCode"))
                    Else
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(8).ErrorText = "Segment Category No Link to Level 3." & vbCrLf & _
                                                                           "Please check back excel file"
                    End If
                    dtSeg = Nothing
                End If
                dt = Nothing
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Picks the next level-four end code for the last grid row: the highest code already used plus
    ''' the step typed in cboL4Range. If this load has already recorded codes for the level three in
    ''' dtL4, it continues from the highest of those; otherwise it starts from the highest last
    ''' three digits among the database's level-four accounts. Each code it produces is recorded in
    ''' dtL4, so the next row under the same level three goes on from it. Errors are swallowed,
    ''' which leaves the cell empty.
    ''' </summary>
    Public Function gf_AutoGenerateLevel4Code(ByVal FinCOALevelThreeCode As String, _
                                              ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef cboL4Range As ComboBox)
        Try
            Dim lstrSQL As String
            Dim DsArrayAuto As DataSet

            ' An aggregate without GROUP BY returns one row even when the level three has no
            ' level-four accounts, with NULL in COA_Code, so the Count test below passes in that
            ' case too.
            lstrSQL = "SELECT MAX(RIGHT(COA_Code,3)) as COA_Code FROM M_COA_LevelFour WITH (NOLOCK) " & _
                      " WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_COA_LevelThree_Code='" & FinCOALevelThreeCode & "'"
            DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

            Dim dt = DsArrayAuto.Tables(0)
            Dim CurrentInt As Integer
            If dt.Rows.Count > 0 Then

                Dim drLeve4 As DataRow
                If DsLevel4BackCode.Tables(0).Rows.Count > 0 Then

                    ' Highest code already recorded in this load for the same level three; a
                    ' result of 0 is treated as none recorded.
                    CurrentInt = CInt(FMergeBusiness.clsExtended.IsDBNumberNull(DsLevel4BackCode.Tables(0).Compute("MAX(L4Code)", "FinCOALevelThreeCode='" & FinCOALevelThreeCode & "' ")))

                    ' Nothing recorded for this level three yet: start from the database maximum
                    ' plus the step, e.g. maximum "045" with step 10 gives 55.
                    If CurrentInt = 0 Then
                        drLeve4 = dtL4.NewRow
                        drLeve4("FinCOALevelThreeCode") = FinCOALevelThreeCode
                        drLeve4("L4Code") = FMergeBusiness.clsExtended.FormatNumber(dt.Rows(0)("COA_Code").ToString, False) + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                        dtL4.Rows.Add(drLeve4)
                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = FMergeBusiness.clsExtended.FormatNumber(dt.Rows(0)("COA_Code").ToString, False) + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                    Else

                        ' Continues from the recorded maximum, e.g. 55 + 10 = 65. A sum of 1000 or
                        ' more is refused: the cell gets 0 and an error, and nothing is recorded.
                        If CurrentInt + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text) < 999 + 1 Then
                            'Not Duplicate, Save
                            drLeve4 = dtL4.NewRow
                            drLeve4("FinCOALevelThreeCode") = FinCOALevelThreeCode
                            drLeve4("L4Code") = CurrentInt + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                            dtL4.Rows.Add(drLeve4)
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = CurrentInt + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                        Else
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = 0
                            dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).ErrorText = "Error - the code is over 3 digits."
                        End If

                    End If


                Else
                    ' First code of the whole load: the same database-maximum-plus-step rule as
                    ' above.
                    drLeve4 = dtL4.NewRow
                    drLeve4("FinCOALevelThreeCode") = FinCOALevelThreeCode
                    drLeve4("L4Code") = FMergeBusiness.clsExtended.FormatNumber(dt.Rows(0)("COA_Code").ToString, False) + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                    dtL4.Rows.Add(drLeve4)
                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(4).Value = FMergeBusiness.clsExtended.FormatNumber(dt.Rows(0)("COA_Code").ToString, False) + FMergeBusiness.clsExtended.IsDBNumberNull(cboL4Range.Text)
                End If

            End If
            dt = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Copies the Schedule_Nine flag of the first level-four account under the given level three
    ''' into s9. When there is none, or the value cannot be assigned, s9 keeps what the caller
    ''' passed in, because errors are swallowed.
    ''' </summary>
    Public Function gf_AutoGenerateSchedule9(ByVal FinCOALevelThreeCode As String, ByRef s9 As Boolean)
        Try
            Dim lstrSQl As String
            Dim DsArrayAuto As DataSet

            lstrSQl = "SELECT Schedule_Nine FROM M_COA_LevelFour WITH (NOLOCK) " & _
                      " WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_COA_LevelThree_Code='" & FinCOALevelThreeCode & "'"
            DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQl)

            Dim dt As DataTable = DsArrayAuto.Tables(0)
            If dt.Rows.Count > 0 Then
                s9 = dt.Rows(0)("Schedule_Nine")
            End If
            dt = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Adds the columns of dtL4 and dtExport. It must run once per instance before gf_Load or
    ''' gf_ExportToExcel, since both write rows by column name; a second call throws because the
    ''' column names already exist.
    ''' </summary>
    Public Sub Datatable()
        'Level 3,Level 4
        Dim FinCOALevelThreeCode As New DataColumn("FinCOALevelThreeCode", GetType(System.String))
        dtL4.Columns.Add(FinCOALevelThreeCode)
        ' Int32 makes Compute("MAX(L4Code)") in gf_AutoGenerateLevel4Code compare numbers rather
        ' than text.
        Dim L4Code As New DataColumn("L4Code", GetType(System.Int32))
        dtL4.Columns.Add(L4Code)

        'Export to Excel
        Dim L5Code As New DataColumn("L5Code", GetType(System.String))
        ' The export columns carry the same names as the grid columns, which lets gf_ExportToExcel
        ' copy cells by name; all are strings, so the checkbox value is stored as its text.
        dtExport.Columns.Add(L5Code)
        Dim L5Description As New DataColumn("L5Description", GetType(System.String))
        dtExport.Columns.Add(L5Description)
        Dim L3Code As New DataColumn("L3Code", GetType(System.String))
        dtExport.Columns.Add(L3Code)
        Dim L3Description As New DataColumn("L3Description", GetType(System.String))
        dtExport.Columns.Add(L3Description)
        Dim L4EndCode As New DataColumn("L4EndCode", GetType(System.String))
        dtExport.Columns.Add(L4EndCode)
        Dim Entity As New DataColumn("Entity", GetType(System.String))
        dtExport.Columns.Add(Entity)
        Dim MainCategory As New DataColumn("MainCategory", GetType(System.String))
        dtExport.Columns.Add(MainCategory)
        Dim SubCategory As New DataColumn("SubCategory", GetType(System.String))
        dtExport.Columns.Add(SubCategory)
        Dim SegmentCategory As New DataColumn("SegmentCategory", GetType(System.String))
        dtExport.Columns.Add(SegmentCategory)
        Dim ScheduleNine As New DataColumn("ScheduleNine", GetType(System.String))
        dtExport.Columns.Add(ScheduleNine)
    End Sub

    ''' <summary>
    ''' Replaces the group's staging set with the grid: one delete call for the whole group, then
    ''' one insert call per row whose L5 code is not blank, with the row's status moving from 0
    ''' through 50 to 100. Returns False on any exception, without a message.
    ''' </summary>
    Public Function gf_SaveLoadRecord(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveLoadRecord = True
            'Save Record
            Dim lparamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparamL5Code As New SqlParameter("@L5Code", SqlDbType.NVarChar, 20)
            Dim lparamL5Desc As New SqlParameter("@L5Desc", SqlDbType.NVarChar, 100)
            Dim lparamFin_COA_LevelThree_Code As New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            Dim lparamL4Code As New SqlParameter("@L4Code", SqlDbType.NVarChar, 20)
            Dim lparamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lparamFin_SubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim lparamFin_AccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim lparamSchedule_Nine As New SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            Dim lparamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lstrSQLStatement As String

            ' All staging rows of the group are deleted before any insert, so the staging set ends
            ' up as the grid's non-blank rows. If an insert fails, the rows saved before it remain
            ' and the rest are missing.
            lstrSQLStatement = "Finproc_M_Level4AutomationDelete"
            lparamGroupCode.Value = FMergeBusiness.clsData.GroupId

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                      CommandType.StoredProcedure, _
                                                      lstrSQLStatement, _
                                                      New SqlParameter() {lparamGroupCode})

            lstrSQLStatement = "Finproc_M_Level4AutomationInsert"

            With dgExcel

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        ' Rows without an L5 code are skipped and keep their status unchanged.
                        If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then

                            dgExcel.Rows(i).Cells("Status").Value = "Saving..."
                            dgExcel.Rows(i).Cells("Progress").Value = 0
                            dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                            Application.DoEvents()

                            ' Text values are saved for the L5 fields, the level-four code and the
                            ' schedule-nine flag, while the level three, entity, sub category and
                            ' segment are saved by the keys in their Tags. The main category is
                            ' not saved; gf_LoadImportExist recovers it from the sub category.
                            lparamL5Code.Value = .Rows(i).Cells(0).Value
                            lparamL5Desc.Value = .Rows(i).Cells(1).Value
                            lparamFin_COA_LevelThree_Code.Value = .Rows(i).Cells(2).Tag
                            lparamL4Code.Value = .Rows(i).Cells(4).Value
                            lparamEntityCode.Value = .Rows(i).Cells(5).Tag
                            lparamFin_SubCategoryCode.Value = .Rows(i).Cells(7).Tag
                            lparamFin_AccountTypeCode.Value = .Rows(i).Cells(8).Tag
                            lparamSchedule_Nine.Value = .Rows(i).Cells(9).Value
                            lparamLoginId.Value = FMergeBusiness.clsData.LoginId

                            dgExcel.Rows(i).Cells("Status").Value = "Saving..."
                            ' A row whose insert throws is left showing "Saving..." at 50, which
                            ' marks where the run stopped.
                            dgExcel.Rows(i).Cells("Progress").Value = 50
                            dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                            Application.DoEvents()

                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                     CommandType.StoredProcedure, _
                                                                     lstrSQLStatement, _
                                                                     New SqlParameter() {lparamGroupCode, _
                                                                                    lparamL5Code, _
                                                                                    lparamL5Desc, _
                                                                                    lparamFin_COA_LevelThree_Code, _
                                                                                    lparamL4Code, _
                                                                                    lparamEntityCode, _
                                                                                    lparamFin_SubCategoryCode, _
                                                                                    lparamFin_AccountTypeCode, _
                                                                                    lparamSchedule_Nine, _
                                                                                    lparamLoginId})

                            dgExcel.Rows(i).Cells("Status").Value = "Save Completed"
                            dgExcel.Rows(i).Cells("Progress").Value = 100
                            dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                            Application.DoEvents()
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' No message is shown; rows after the failing one are neither saved nor marked.
            gf_SaveLoadRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Copies every grid row into dtExport by column name, marking each row as exported, then
    ''' renders the L4COA report through a new ReportViewer via gf_ExecuteExcel. The result is the
    ''' file L4COA.xls in the folder typed in txtExportLocation, and the function returns
    ''' gf_ExecuteExcel's result. Errors are reported and return False.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef txtExportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try

            Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
            Dim strReportRDLC As String
            Dim strDatasetSource As String
            Dim strReportName As String
            Dim strFileParents As String
            Dim DataRow1 As DataRow
            Dim strCapability As String
            ' Emptied first so that repeated exports do not accumulate rows from earlier runs.
            DsExport.Tables(0).Rows.Clear()

            With dgExcel
                If .Rows.Count > 0 Then

                    For i As Integer = 0 To .Rows.Count - 1

                        ' Every grid row is exported, blank ones included, and marked "Export
                        ' Completed" before the report is rendered.
                        dgExcel.Rows(i).Cells("Status").Value = "Exporting..."
                        dgExcel.Rows(i).Cells("Progress").Value = 50
                        dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                        Application.DoEvents()

                        DataRow1 = dtExport.NewRow
                        DataRow1("L5Code") = .Rows(i).Cells("L5Code").Value
                        DataRow1("L5Description") = .Rows(i).Cells("L5Description").Value
                        DataRow1("L3Code") = .Rows(i).Cells("L3Code").Value
                        DataRow1("L3Description") = .Rows(i).Cells("L3Description").Value
                        DataRow1("L4EndCode") = .Rows(i).Cells("L4EndCode").Value
                        DataRow1("Entity") = .Rows(i).Cells("Entity").Value
                        DataRow1("MainCategory") = .Rows(i).Cells("MainCategory").Value
                        DataRow1("SubCategory") = .Rows(i).Cells("SubCategory").Value
                        DataRow1("SegmentCategory") = .Rows(i).Cells("SegmentCategory").Value
                        DataRow1("ScheduleNine") = .Rows(i).Cells("ScheduleNine").Value
                        dtExport.Rows.Add(DataRow1)

                        dgExcel.Rows(i).Cells("Status").Value = "Export Completed"
                        dgExcel.Rows(i).Cells("Progress").Value = 100
                        dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                        Application.DoEvents()
                    Next
                End If
            End With

            ' The viewer is created for this one export; gf_ExecuteExcel disposes it in its
            ' Finally block.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            strReportRDLC = "L4COA.rdlc"
            strDatasetSource = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "L4COA"
            strFileParents = ""


            ' Arguments map as follows: report name "L4COA", embedded resource "L4COA.rdlc"
            ' (loaded as "RalviRel.L4COA.rdlc"), an empty company name, and file name L4COA in the
            ' chosen folder, e.g. folder Exports gives Exports\L4COA.xls.
            gf_ExportToExcel = gf_ExecuteExcel(True, rptViewer, DsExport, strReportName, strDatasetSource, strReportRDLC, strFileParents, strCapability, txtExportLocation.Text, "L4COA")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ExportToExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the folder when it does not exist and grants Everyone read access on it. Returns
    ''' True when the folder already existed or was created with that access, and False on any
    ''' failure.
    ''' </summary>
    Function CheckFolderExists(ByVal sDBPath As String)
        Dim LNGSTR As String
        If Not Directory.Exists(sDBPath) Then
            Try
                Directory.CreateDirectory(sDBPath)
                ' Access is added only when the folder is created here; a folder that already
                ' exists keeps its permissions.
                AddDirectorySecurity(sDBPath, "Everyone", FileSystemRights.Read, AccessControlType.Allow)
                CheckFolderExists = True
            Catch e As Exception
                LNGSTR = e.ToString
                ' A failure after CreateDirectory, e.g. while setting access, still returns False
                ' even though the folder now exists.
                CheckFolderExists = False
            End Try
        Else
            CheckFolderExists = True
        End If
    End Function

    ''' <summary>
    ''' Read-modify-write of the directory ACL: reads the current security, adds one allow or deny
    ''' rule for the account, and writes it back. The rule is built without inheritance flags, so it
    ''' applies to the directory itself, not to the files or subfolders within it.
    ''' </summary>
    Private Sub AddDirectorySecurity(ByVal FileName As String, ByVal Account As String, ByVal Rights As FileSystemRights, _
                            ByVal ControlType As AccessControlType)
        Dim dInfo As New DirectoryInfo(FileName)

        Dim dSecurity As DirectorySecurity = dInfo.GetAccessControl()

        'Add the FileSystemAccessRule to the security settings. 
        dSecurity.AddAccessRule(New FileSystemAccessRule(Account, Rights, ControlType))

        'Set the new access settings. 
        dInfo.SetAccessControl(dSecurity)

    End Sub

    'Export Excel Report
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, _
                                     ByRef RptViewer As ReportViewer, _
                                     ByVal inDataset As DataSet, _
                                     ByRef sReportName As String, _
                                     ByRef sDatasetSource As String, _
                                     ByRef sEmbeddedReportName As String, _
                                     Optional ByVal sCompanyName As String = "", _
                                     Optional ByVal sPeriod As String = "", _
                                      Optional ByVal strLocation As String = "", _
                                      Optional ByVal strEntity As String = "") As Boolean

        ' Renders the embedded local report as Excel and writes it to strLocation\strEntity.xls,
        ' replacing any file of that name. It returns False when the dataset has no table, and
        ' also when writing the bytes fails. Errors while rendering or opening the file are not
        ' caught here and reach the caller.
        Dim Bytes As Byte()
        Dim RptParams() As ReportParameter
        Dim mimeType As String
        Dim Encoding As String
        Dim extension As String
        Dim warnings As Microsoft.Reporting.WinForms.Warning()
        Dim streamids As String()
        Dim outputStream As FileStream

        ' e.g. strLocation Exports and strEntity L4COA give Exports\L4COA.xls.
        Dim strFileName As String = strLocation + "\" + strEntity + ".xls"

        'Set Parameters
        ReDim RptParams(1)

        'Reset 
        RptViewer.Reset()

        'Report Ppath
        RptViewer.LocalReport.ReportEmbeddedResource = "RalviRel." + sEmbeddedReportName

        RptViewer.Name = sReportName

        'Report Datasource
        If inDataset.Tables.Count > 0 Then
            ' The report binds only the first table, under the data source name passed in; a
            ' dataset without tables ends here before anything is rendered.
            RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))
        Else
            Return False
        End If

        'Add To Parameters
        RptParams(0) = New ReportParameter("ReportName", sReportName)
        ' ReDim RptParams(1) gave two elements, indexes 0 and 1; CompanyName receives
        ' sCompanyName, which gf_ExportToExcel passes as an empty string.
        RptParams(1) = New ReportParameter("CompanyName", sCompanyName)

        'Call Report NameParameters
        RptViewer.LocalReport.SetParameters(New ReportParameter() {RptParams(0), RptParams(1)})

        'Call Report Datasource
        RptViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource(sDatasetSource, inDataset.Tables(0)))


        'Render the report
        Bytes = RptViewer.LocalReport.Render( _
           "Excel", Nothing, mimeType, Encoding, extension, streamids, warnings)

        ' FileMode.Create replaces an existing file; the stream is opened before the Try, so a
        ' failure here propagates to the caller.
        outputStream = New FileStream(strFileName, FileMode.Create)
        Try
            outputStream.Write(Bytes, 0, Bytes.Length)
            ' Return inside the Try still runs the Finally block below.
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The stream is closed and the passed-in viewer disposed in every case, so callers
            ' cannot reuse that viewer afterwards.
            outputStream.Flush()
            outputStream.Dispose()
            RptViewer.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Creates or updates one level-four account per visible grid row. A row whose description
    ''' already exists under the same level three is updated only when chkOverwrite is checked. New
    ''' rows are inserted only if their full code is unused in the group. Each row's status ends as
    ''' completed, or in red with the reason it was refused. An exception stops the loop and returns
    ''' False.
    ''' </summary>
    Public Function gf_ProcessL4(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef chkOverwrite As CheckBox) As Boolean
        Try
            gf_ProcessL4 = True
            Dim DsArrayAuto As DataSet

            Dim lparamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparamFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim lparamCOA_Code As New SqlParameter("@COA_Code", SqlDbType.NVarChar, 100)
            Dim lparamDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim lparamFin_COA_LevelThree_Code As New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            Dim lparamFin_SubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim lparamFin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim lparamSchedule_Nine As New SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            Dim lparamFin_AccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim lparamSWLocalAccount As New SqlParameter("@Remarks", SqlDbType.NVarChar, 100)
            Dim lparamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lparamFin_COA_CodeReturn As New SqlParameter("@Fin_COA_CodeReturn", SqlDbType.Int)
            Dim lstrStoredProcedure As String
            Dim lstrSQLStatement As String
            Dim lstrReturnValue As String

            With dgExcel

                If .Rows.Count > 0 Then

                    For i As Integer = 0 To .Rows.Count - 1

                        ' Hidden rows are skipped and keep whatever status they had.
                        If .Rows(i).Visible Then
                            dgExcel.Rows(i).Cells("Status").Value = ""
                            dgExcel.Rows(i).Cells("Progress").Value = 0
                            dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                            Application.DoEvents()


                            ' Full code = level-three code text + end code left-padded to three
                            ' digits, e.g. "1234" and "5" give "1234005".
                            Dim L4Code As String = .Rows(i).Cells("L3Code").Value + _
                                                    CStr(.Rows(i).Cells("L4EndCode").Value).PadLeft(3, "0"c)

                            lparamGroupCode.Value = FMergeBusiness.clsData.GroupId
                            lparamCOA_Code.Value = L4Code
                            lparamDescription.Value = .Rows(i).Cells("L5Description").Value
                            lparamFin_COA_LevelThree_Code.Value = .Rows(i).Cells("L3Code").Tag
                            lparamFin_SubCategoryCode.Value = .Rows(i).Cells("SubCategory").Tag
                            lparamFin_CashFlowCode.Value = 0
                            lparamSchedule_Nine.Value = .Rows(i).Cells("ScheduleNine").Value
                            lparamFin_AccountTypeCode.Value = .Rows(i).Cells("SegmentCategory").Tag
                            lparamSWLocalAccount.Value = ""
                            lparamLoginId.Value = FMergeBusiness.clsData.intLoginId


                            ' A row counts as existing when the same description already sits
                            ' under the same level-three key in the group; the code itself is
                            ' checked separately below.
                            lstrSQLStatement = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) " & _
                                                "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Description='" & .Rows(i).Cells("L5Description").Value.ToString.Replace("'", "''") & "' AND " & _
                                                "Fin_COA_LevelThree_Code='" & .Rows(i).Cells("L3Code").Tag & "' "

                            DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                            If DsArrayAuto.Tables(0).Rows.Count > 0 Then
                                ' Overwrite only when the box is checked; otherwise the row is
                                ' refused as "Level four Exist." in red.
                                If chkOverwrite.Checked = True Then

                                    dgExcel.Rows(i).Cells("Status").Value = "Overwriting..."
                                    dgExcel.Rows(i).Cells("Progress").Value = 50
                                    dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                                    Application.DoEvents()

                                    lstrReturnValue = DsArrayAuto.Tables(0).Rows(0)("Fin_COA_Code")
                                    lstrStoredProcedure = "Finproc_M_COA_LevelFourUpdate"
                                    lparamFin_COA_Code.Value = lstrReturnValue
                                    DsArrayAuto.Dispose()

                                    ' The new code may not belong to any other level-four account
                                    ' in the group; excluding the account being overwritten lets
                                    ' it keep its own code.
                                    DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT * FROM M_COA_LevelFour WITH (NOLOCK) " & _
                                                        "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                                        "COA_Code='" & L4Code.Replace("'", "''") & "' AND Fin_COA_Code<>'" & lstrReturnValue & "' ")
                                    If DsArrayAuto.Tables(0).Rows.Count > 0 Then

                                        dgExcel.Rows(i).Cells("Status").Value = "L4 Code Exist."
                                        dgExcel.Rows(i).Cells("Progress").Value = 0
                                        dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.Red
                                        Application.DoEvents()

                                    Else

                                        ' Here lstrReturnValue holds the existing key, so the IIf
                                        ' puts Nothing in the last slot and the output parameter
                                        ' is not sent with the update.
                                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                                                 lstrStoredProcedure, _
                                                                                 New SqlParameter() {lparamFin_COA_Code, _
                                                                                                lparamGroupCode, _
                                                                                                lparamCOA_Code, _
                                                                                                lparamDescription, _
                                                                                                lparamFin_COA_LevelThree_Code, _
                                                                                                lparamFin_SubCategoryCode, _
                                                                                                lparamFin_CashFlowCode, _
                                                                                                lparamSchedule_Nine, _
                                                                                                lparamFin_AccountTypeCode, _
                                                                                                lparamSWLocalAccount, _
                                                                                                lparamLoginId, _
                                                                                                IIf(lstrReturnValue = "", lparamFin_COA_CodeReturn, Nothing)})

                                        dgExcel.Rows(i).Cells("Status").Value = "Overwrite Completed"
                                        dgExcel.Rows(i).Cells("Progress").Value = 100
                                        dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                                        Application.DoEvents()

                                    End If
                                Else
                                    dgExcel.Rows(i).Cells("Status").Value = "Level four Exist."
                                    dgExcel.Rows(i).Cells("Progress").Value = 0
                                    dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.Red
                                    Application.DoEvents()
                                End If

                            Else


                                dgExcel.Rows(i).Cells("Status").Value = "Processing..."
                                dgExcel.Rows(i).Cells("Progress").Value = 50
                                dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                                Application.DoEvents()

                                ' An empty lstrReturnValue makes the IIf below pass the output
                                ' parameter, and @Fin_COA_Code is sent as 0.
                                lstrReturnValue = ""
                                lstrStoredProcedure = "Finproc_M_COA_LevelFourInsert"
                                lparamFin_COA_CodeReturn.Direction = ParameterDirection.Output
                                lparamFin_COA_CodeReturn.Value = ""
                                lparamFin_COA_Code.Value = 0
                                DsArrayAuto.Dispose()

                                ' For an insert, the code must be unused across the whole group,
                                ' not only under this level three.
                                DsArrayAuto = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT * FROM M_COA_LevelFour WITH (NOLOCK) " & _
                                                    "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                                    "COA_Code='" & L4Code.Replace("'", "''") & "' ")
                                If DsArrayAuto.Tables(0).Rows.Count > 0 Then

                                    dgExcel.Rows(i).Cells("Status").Value = "L4 Code Exist."
                                    dgExcel.Rows(i).Cells("Progress").Value = 0
                                    dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.Red
                                    Application.DoEvents()

                                Else

                                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                                             lstrStoredProcedure, _
                                                                             New SqlParameter() {lparamFin_COA_Code, _
                                                                                                lparamGroupCode, _
                                                                                                lparamCOA_Code, _
                                                                                                lparamDescription, _
                                                                                                lparamFin_COA_LevelThree_Code, _
                                                                                                lparamFin_SubCategoryCode, _
                                                                                                lparamFin_CashFlowCode, _
                                                                                                lparamSchedule_Nine, _
                                                                                                lparamFin_AccountTypeCode, _
                                                                                                lparamSWLocalAccount, _
                                                                                                lparamLoginId, _
                                                                                                IIf(lstrReturnValue = "", lparamFin_COA_CodeReturn, Nothing)})

                                    dgExcel.Rows(i).Cells("Status").Value = "Process Completed"
                                    dgExcel.Rows(i).Cells("Progress").Value = 100
                                    dgExcel.Rows(i).Cells("Status").Style.BackColor = Color.White
                                    Application.DoEvents()
                                End If
                            End If
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception stops the loop: later rows are not processed, no message is shown, and
            ' the failing row keeps its last status.
            gf_ProcessL4 = False
        End Try
    End Function

#End Region

End Class
