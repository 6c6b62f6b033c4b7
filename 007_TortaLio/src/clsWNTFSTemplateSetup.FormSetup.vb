' Sets up the grids of a notes template screen and opens lookups from them. gf_InitializeForm lays
' out a fixed six-row grid with a hidden Fin_Notes_SubTranx_Code column. gf_DatagridLookupColumn
' reads that column and those fixed row positions, so the grid must be built first.
' gf_IntializeCOADGV builds a separate, open-ended grid of From/To code ranges. gf_RetrieveCode
' maps a notes code to its main code with a database query.
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports FMergeBusiness.clsConnection
Imports System.Windows.Forms

Partial Public Class clsWNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

#Region "Initialize Report Format Setup Form"
    ''' <summary>
    ''' Rebuilds dgCriteria into six fixed rows whose positions carry meaning. Row 0 holds "Header"
    ''' and rows 1, 3 and 5 hold "&lt;Blank Row&gt;"; all four are locked and beige. Row 2 is seeded
    ''' from system parameters, and row 4 is left editable on silver. gf_DatagridLookupColumn treats
    ''' row 4 differently, so this row order must stay in step with it.
    ''' </summary>
    Function gf_InitializeForm(ByRef dgCriteria As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim tDisableButton As New DataGridViewDisableButtonColumn
            tDisableButton = tDisableButton

            ' The button column shows the fixed text "Edit" in every cell instead of a per-cell
            ' value.
            With tDisableButton
                .UseColumnTextForButtonValue = True
                .Text = "Edit"
            End With

            With dgCriteria
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                '1a> Sequence
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "No."
                .Columns(0).Tag = "No"
                ' Width scales with the header length: "No." has 3 characters, giving 36 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 12
                .Columns(0).Name = "No"
                .Columns(0).CellTemplate.Style.BackColor = Color.Silver
                .Columns(0).ReadOnly = True

                '1b> Section
                .Columns.Insert(1, New FMerge_DataGridViewEntry.DropDownColumn)
                .Columns(1).HeaderText = "A"
                .Columns(1).Tag = "ParameterID"
                ' The rows below address this column by the Name "RangeType" while its header
                ' reads "A". When this column is clicked, that name becomes the first part of the
                ' lookup key built in gf_DatagridLookupColumn.
                .Columns(1).Name = "RangeType"
                .Columns(1).Width = 180
                ' Freezing column 1 keeps it and the No column in view during horizontal
                ' scrolling.
                .Columns(1).Frozen = True
                .Columns(1).DividerWidth = 3
                ' Add appends the button column while only two columns exist, so it lands at index
                ' 2. It must come before Insert(3, ...), which needs at least three columns to be
                ' present already.
                .Columns.Add(tDisableButton)
                .Columns(2).Name = "Edit"
                .Columns(2).Width = 60

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Fin_Notes_SubTranx_Code"
                ' Hidden helper columns get widths from their header length, e.g. "SubTranxCode"
                ' gives 12 × 5 = 60 pixels. They are not filled here, and Fin_Notes_SubTranx_Code
                ' is read back by gf_DatagridLookupColumn.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 5
                .Columns(3).Name = "Fin_Notes_SubTranx_Code"
                .Columns(3).Visible = False

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "SubTranxCode"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 5
                .Columns(4).Name = "SubTranxCode"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Fin_Notes_Section_Code"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 5
                .Columns(5).Name = "Fin_Notes_Section_Code"
                .Columns(5).Visible = False

                Dim I As Integer = 0
                For I = 0 To 5
                    .Rows.Add()
                    ' Both the value and the Tag hold the 1-based row number, so row index 2 shows
                    ' 3.
                    .Rows(I).Cells("No").Value = I + 1
                    .Rows(I).Cells("No").Tag = I + 1

                    Select Case I
                        Case 0, 1
                            If I = 0 Then
                                .Rows(I).Cells("RangeType").Value = "Header"
                            End If
                            .Rows(I).Cells("RangeType").Style.BackColor = Color.Beige
                            .Rows(I).Cells("RangeType").ReadOnly = True
                            .Rows(I).Cells("RangeType").Style.ForeColor = Color.Black
                        Case 2
                            Dim strRowCode As String = ""
                            Dim strRowTag As String = "EntityGroup"
                            ' Row 2's starting text comes from the "Notes_Row_Values" parameters.
                            ' The helper receives the tag "EntityGroup" and an empty code, and
                            ' whatever the two variables hold after the call becomes the cell's
                            ' value and Tag. That Tag is what gf_DatagridLookupColumn later
                            ' checks.
                            gf_ImportFromExcelValidatedDetail("Notes_Row_Values", strRowTag, strRowCode)
                            .Rows(I).Cells("RangeType").Value = strRowCode
                            .Rows(I).Cells("RangeType").Tag = strRowTag
                            .Rows(I).Cells("RangeType").Style.ForeColor = Color.RoyalBlue

                        Case 3, 5
                            .Rows(I).Cells("RangeType").Style.BackColor = Color.Beige
                            .Rows(I).Cells("RangeType").ReadOnly = True
                            .Rows(I).Cells("RangeType").Style.ForeColor = Color.Black
                        Case 4
                            .Rows(I).Cells("RangeType").Style.BackColor = Color.Silver
                    End Select

                    ' A second pass labels the odd rows, which the first Select already locked;
                    ' row 0 got its "Header" text there.
                    Select Case I
                        Case 1, 3, 5
                            .Rows(I).Cells("RangeType").Value = "<Blank Row>"

                    End Select
                Next

                .ScrollBars = System.Windows.Forms.ScrollBars.Both
                .RowHeadersVisible = False

            End With
        Catch ex As Exception

        End Try

    End Function
#End Region

#Region "Intialize (New) COA DataGridView Design"
    ''' <summary>
    ''' Builds an open-ended grid of From/To code ranges, numbered in a read-only No column.
    ''' AllowUserToAddRows lets the user append further ranges.
    ''' </summary>
    Function gf_IntializeCOADGV(ByRef dgCustomDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgCustomDetail
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "No "
                .Columns(0).Tag = "No"
                .Columns(0).Name = "No"
                .Columns(0).Width = 25

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "From Range"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = 150
                .Columns(1).Name = "RangeFrom"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "To Range"
                .Columns(2).Tag = "Fin_COA_Code"
                ' The detail dialogs' grids are only a few pixels wide until their group box is
                ' shown, so the width is not taken from the grid; Fill below shares out the room.
                .Columns(2).Width = 150
                .Columns(2).Name = "RangeTo"

                .Columns("No").ReadOnly = True

                ' Rows(0) exists right after Rows.Clear because, with AllowUserToAddRows on, the
                ' grid keeps its new-row placeholder once columns exist. That placeholder is
                ' styled and numbered 1 here.
                .Rows(0).Cells("No").Style.BackColor = Color.LightSteelBlue
                .Rows(0).Cells("No").ReadOnly = True
                .Rows(0).Cells("No").Style.ForeColor = Color.White
                .Rows(0).Cells("No").Style.WrapMode = DataGridViewTriState.True
                .Rows(0).Cells("No").Value = 1

                .ScrollBars = System.Windows.Forms.ScrollBars.Both
                .RowHeadersVisible = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End With
        Catch ex As Exception

        End Try

    End Function

#End Region

#Region "DataGridView 'RangeFrom' LookupColumn (FD_ColumnLookup)"
    ''' <summary>
    ''' Opens the drop-down for the clicked cell. The key tExtra joins the column Name and the row's
    ''' hidden Fin_Notes_SubTranx_Code with "?|?", e.g. "RangeType?|?ABC". tCheck starts as the
    ''' cell's Tag, such as the "EntityGroup" set on row 2.
    ''' </summary>
    Sub gf_DatagridLookupColumn(ByRef dgFormula As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer, ByRef fDetailsForm As Form, ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable, ByRef dtblNotesCell As DataTable)
        Try
            Dim tCode As String = ""
            Dim tExtra As String = ""
            Dim tCheck As String = ""
            Dim SQLExtra As String = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
            Dim tExtraOther As String = "Description"

            With dgFormula
                tExtra = .Columns(iClickColumn).Name & "?|?" & .Rows(iClickRow).Cells("Fin_Notes_SubTranx_Code").Value
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iClickRow).Cells(iClickColumn).Tag) <> "" Then tCheck = .Rows(iClickRow).Cells(iClickColumn).Tag
            End With

            ' Row 4, the editable silver row of gf_InitializeForm, skips the parameter check and
            ' passes its Tag through as found. It also calls AddDropDownData with "255" and False
            ' instead of "100" and True.
            If iClickRow <> 4 Then
                If tCheck <> "" Then
                    ' Single quotes in the tag are doubled so the value stays inside the SQL
                    ' string literal.
                    Dim SQLFinNotesType As String = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = '" & Replace(tCheck, "'", "''") & "'"
                    Dim dsFinParameter As DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(SQLFinNotesType)
                    With dsFinParameter
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                ' A tag that matches no Notes_Row_Values2 parameter is cleared, so
                                ' the drop-down opens without that value to find. If the query
                                ' returns no table at all, tCheck is kept unchanged.
                                If .Rows.Count = 0 Then
                                    tCheck = "" 'bypass find (1)
                                End If
                            End With
                        End If
                    End With
                End If

                dgFormula.AddDropDownData("100", 0, Color.Black, Color.RoyalBlue, True, fDetailsForm, tExtra, dtblExtra, dtblExtraOther, dtblNotesCell, tCheck, dgFormula)
            Else
                dgFormula.AddDropDownData("255", 0, Color.Black, Color.RoyalBlue, False, fDetailsForm, tExtra, dtblExtra, dtblExtraOther, dtblNotesCell, tCheck, dgFormula)
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Retrieve Code"
    ''' <summary>
    ''' Returns Notes_Main_Code from the first row matching the current GroupId and the given code.
    ''' It returns an empty string when nothing matches or the query fails. A DBNull in that column
    ''' cannot be converted to String, so it also ends in the Catch and yields "".
    ''' </summary>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Try
            gf_RetrieveCode = ""
            Dim sSQL As String = ""
            Dim ds As New DataSet
            sSQL = "SELECT Notes_Main_Code FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveCode = .Rows(0)("Notes_Main_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try

    End Function

#End Region

End Class
