' Provides an editing form for the From/To ranges that belong to one range row of a custom report,
' and writes the accepted ranges back into a DataTable the caller supplies. The caller sets the
' report id, the current range row key, the shared table and the lookup type before showing the
' form. On load the business class fills the grid only if it is still empty. On show, rows with no
' From value are dropped and the rows are numbered. Save validates every range, replaces the table
' rows tagged with the current key, and disposes the form.
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix

''' <summary>
''' The form owns no data of its own: the rows it saves go into dtblExtraDetail, which the caller
''' holds and reads after the form is disposed.
''' </summary>
Public Class Trx_CustomReport_Detail

#Region " Declaration "

    ' declaration Business class
    Private pclsWCustomReport As New clsW_CustomReport

    ''' <summary>
    ''' Report id passed to the business class when it fills an empty grid on load.
    ''' </summary>
    Private intFinCustomReport As Integer
    ''' <summary>
    ''' Exposed through FinRowRange; no code in this form reads it.
    ''' </summary>
    Private intRowRange As Integer
    ''' <summary>
    ''' Key written into the RangeRow column of every saved row, and used to find the earlier rows
    ''' for this range row so they can be replaced.
    ''' </summary>
    Private sRangeRow As String
    ''' <summary>
    ''' Passed to the lookup-column builder each time a cell edit begins.
    ''' </summary>
    Public strType As String

    ' declaration datatable
    Public dtblExtraDetail As DataTable

#End Region

#Region " Property "

    Public Property FinCustomReport() As Integer
        Get
            Return intFinCustomReport
        End Get
        Set(ByVal Value As Integer)
            intFinCustomReport = Value
        End Set
    End Property
    Public Property FinRowRange() As Integer
        Get
            Return intRowRange
        End Get
        Set(ByVal Value As Integer)
            intRowRange = Value
        End Set
    End Property
    Public Property CurrentRangeRow() As String
        Get
            Return sRangeRow
        End Get
        Set(ByVal Value As String)
            sRangeRow = Value
        End Set
    End Property

#End Region

    Private Sub Trx_CustomReport_Detail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A grid the caller has already filled keeps its rows and is not initialized again.
            If dgCustomDetailExtra.Rows.Count = 0 Then
                'Call function get datatable Extra Detail
                Call pclsWCustomReport.gf_IntializeForm(dgCustomDetailExtra, intFinCustomReport)
            End If

            dgCustomDetailExtra.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Trx_CustomReport_Detail_MouseLeave( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs) _
     Handles Me.MouseLeave
        ' Moving the mouse out of the form disposes it without saving, so grid edits not yet saved
        ' are lost.
        Me.Dispose()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Dim i As Integer
            Dim intError As Integer = 0
            With dgCustomDetailExtra
                'get last row in datagrid
                Dim intRowCount As Integer = 0
                ' With one row, only row 0 is checked. Otherwise the last row is skipped as the
                ' new-row placeholder, so 4 rows check indexes 0 to 2.
                If .Rows.Count = 1 Then
                    intRowCount = .Rows.Count - 1
                Else
                    intRowCount = .Rows.Count - 2
                End If

                'Loop check data validation in datagrid
                For i = 0 To intRowCount
                    With .Rows.Item(i)
                        .Cells("RangeFrom").ErrorText = ""
                        .Cells("RangeTo").ErrorText = ""

                        If clsExtended.IsDBStrNull(.Cells("RangeFrom").Value) = "" Then
                            .Cells("RangeFrom").ErrorText = resourcesError.GetString("ErrCOARange")
                            intError = intError + 1
                        End If
                        If clsExtended.IsDBStrNull(.Cells("RangeTo").Value) = "" Then
                            .Cells("RangeTo").ErrorText = resourcesError.GetString("ErrCOARange")
                            intError = intError + 1
                        End If
                        ' Val compares the values as numbers, not text: From "9" and To "10" pass,
                        ' because 10 is not less than 9. A blank cell gives 0.
                        If Val(clsExtended.IsDBStrNull(.Cells("RangeTo").Value)) < Val(clsExtended.IsDBStrNull(.Cells("RangeFrom").Value)) Then
                            .Cells("RangeTo").ErrorText = "Invalid Range, To Range must equal or greater than From Range"
                            intError = intError + 1
                        End If
                    End With
                Next
                ' Every error is marked on its cell before this check, so the user sees all of
                ' them at once. The form stays open and the table is left untouched.
                If intError > 0 Then
                    Exit Sub
                End If
            End With

            ' show data on datagrid
            With dtblExtraDetail
                If .Rows.Count > 0 Then
                    ' The loop runs backward so that deleting a row never shifts the index of a
                    ' row not yet visited. All rows for this range row are removed, then rebuilt
                    ' from the grid below.
                    For i = .Rows.Count - 1 To 0 Step -1
                        If .Rows.Item(i)("RangeRow") = sRangeRow Then
                            .Rows(i).Delete()
                        End If
                    Next
                End If
            End With

            With dgCustomDetailExtra
                Dim dtmRowExtraDetail As DataRow
                ' Every grid row is scanned, including the placeholder. A row is copied only when
                ' its No, RangeFrom and RangeTo cells are all non-empty, so the empty placeholder
                ' is skipped.
                For i = 0 To .Rows.Count - 1
                    With .Rows.Item(i)
                        ' Add datarow into datatable
                        If clsExtended.IsDBStrNull(.Cells("No").Value) <> "" _
                        And .Cells("RangeFrom").Value <> "" And .Cells("RangeTo").Value <> "" Then
                            dtmRowExtraDetail = dtblExtraDetail.NewRow
                            dtmRowExtraDetail("RangeRow") = sRangeRow
                            ' Line takes the grid's No value, which the numbering handlers keep
                            ' equal to the row index plus one.
                            dtmRowExtraDetail("Line") = .Cells("No").Value
                            dtmRowExtraDetail("RangeFrom") = .Cells("RangeFrom").Value
                            dtmRowExtraDetail("RangeTo") = .Cells("RangeTo").Value
                            dtblExtraDetail.Rows.Add(dtmRowExtraDetail)
                        End If
                    End With
                Next
            End With
            ' The form is disposed only after a successful save. An exception is shown in a
            ' message box and leaves the form open.
            Me.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Renumbers every row each time a row is validated, so numbers close up after rows are added
    ''' or removed. The No cell is styled and made read-only so users cannot type over it.
    ''' </summary>
    Private Sub dgCustomDetailExtra_RowValidating( _
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
    Handles dgCustomDetailExtra.RowValidating
        Try
            Dim dtgDetailDatagrid As FMerge_DataGridViewEntry
            Dim i As Integer

            dtgDetailDatagrid = DirectCast(sender, FMerge_DataGridViewEntry)
            With dtgDetailDatagrid
                ' A grid with a single column has no No column set up yet, so renumbering is
                ' skipped.
                If .ColumnCount = 1 Then Exit Sub

                ' Update No Column in Datagrid
                For i = 0 To .RowCount - 1
                    .Rows(i).Cells("No").Value = i + 1
                    .Rows(i).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(i).Cells("No").ReadOnly = True
                    .Rows(i).Cells("No").Style.ForeColor = Color.White

                    ' Text wrap in Cell
                    .Rows(i).Cells("No").Style.WrapMode = DataGridViewTriState.True
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgCustomDetailExtra_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCustomDetailExtra.CellBeginEdit
        Try
            ' Only the row of the first selected cell is numbered here, so a new row gets its
            ' number as soon as editing starts in it.
            If dgCustomDetailExtra.SelectedCells.Count > 0 Then
                dgCustomDetailExtra.Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").Value = dgCustomDetailExtra.SelectedCells(0).RowIndex + 1
                dgCustomDetailExtra.Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").Style.BackColor = Color.LightSteelBlue
                dgCustomDetailExtra.Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").ReadOnly = True
                dgCustomDetailExtra.Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").Style.ForeColor = Color.White

                ' Text wrap in Cell
                dgCustomDetailExtra.Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").Style.WrapMode = DataGridViewTriState.True

                'Call function get LookUp column
                Call pclsWCustomReport.gf_DetailDatagridLookupColumn(dgCustomDetailExtra, dgCustomDetailExtra.SelectedCells(0).ColumnIndex, strType)
            Else
                ' With no selected cell there is no target row or column for the lookup, so the
                ' edit is cancelled.
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgCustomDetailExtra_CellLeave( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles dgCustomDetailExtra.CellLeave
        ' Leaving a cell runs the same clean-up as ending an edit. Nothing is passed as the event
        ' arguments, which is possible because CellEndEdit never reads them.
        Call dgCustomDetailExtra_CellEndEdit(sender, Nothing)
    End Sub

    Private Sub dgCustomDetailExtra_CellEndEdit( _
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgCustomDetailExtra.CellEndEdit
        Try
            If dgCustomDetailExtra.SelectedCells.Count > 0 Then
                ' Clears the error left by a failed save on the first selected cell before the
                ' lookup control is applied.
                dgCustomDetailExtra.SelectedCells(0).ErrorText = ""

                'Call function set value look up column to detail datagrid
                Call pclsWCustomReport.gf_MainDatagridLookupControl(dgCustomDetailExtra, dgCustomDetailExtra.SelectedCells(0).ColumnIndex, "", False)

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Trx_CustomReport_Detail_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            With dgCustomDetailExtra
                If .RowCount > 0 Then
                    Try
                        Dim i As Integer
                        ' The loop runs backward because removing a row shifts the ones after it.
                        ' The new-row placeholder is kept so the user can still add ranges.
                        For i = .RowCount - 1 To 0 Step -1
                            If Not .Rows(i).IsNewRow AndAlso .Rows(i).Cells("RangeFrom").Value = "" Then
                                .Rows.Remove(.Rows.Item(i))
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                    Dim j As Integer
                    ' Numbers the rows that remain from 1 upward, in the same way as the
                    ' row-validating handler.
                    For j = 0 To .RowCount - 1
                        .Rows(j).Cells("No").Value = j + 1
                        .Rows(j).Cells("No").Style.BackColor = Color.LightSteelBlue
                        .Rows(j).Cells("No").ReadOnly = True
                        .Rows(j).Cells("No").Style.ForeColor = Color.White
                    Next
                End If
            End With
            dgCustomDetailExtra.Refresh()
        Catch ex As Exception

        End Try
    End Sub
End Class
