''' <summary>
''' Drop-down list of an FMerge_LookUp: a grid of the lookup's rows. Double-click or Enter on a
''' row chooses it, Escape or leaving the list closes it without a choice. Screens reach the grid
''' as frmLookUpDGV.dgvLookUp, mostly from the lookup's DataCompleteBinding, to hide and name its
''' columns.
''' </summary>
Public Class FMerge_LookUpDGV
    Inherits System.Windows.Forms.Form

    Public WithEvents dgvLookUp As New LookUpGrid
    Public WithEvents btnAdd As New Button

    ''' <summary>
    ''' The row chosen when the list closed, or Nothing when it closed without a choice.
    ''' </summary>
    Public drChosen As DataRow

    Public Sub New()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        ControlBox = False
        Text = ""
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        KeyPreview = True
        Size = New Size(360, 220)
        With dgvLookUp
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
        End With
        btnAdd.Dock = DockStyle.Bottom
        btnAdd.Visible = False
        Controls.Add(dgvLookUp)
        Controls.Add(btnAdd)
    End Sub

    Private Sub dgvLookUp_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLookUp.CellDoubleClick
        If e.RowIndex >= 0 Then ChooseRow(dgvLookUp.Rows(e.RowIndex))
    End Sub

    Private Sub FMerge_LookUpDGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            If dgvLookUp.CurrentRow IsNot Nothing Then ChooseRow(dgvLookUp.CurrentRow)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            Hide()
        End If
    End Sub

    Private Sub FMerge_LookUpDGV_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Visible Then Hide()
    End Sub

    Private Sub ChooseRow(ByVal dgvRow As DataGridViewRow)
        Dim drv As DataRowView = TryCast(dgvRow.DataBoundItem, DataRowView)
        If drv Is Nothing Then Exit Sub
        drChosen = drv.Row
        Hide()
    End Sub

    ''' <summary>
    ''' Puts the current row on the row that shows the given value in the given column.
    ''' </summary>
    Friend Sub gs_MarkRow(ByVal drRow As DataRow)
        For Each dgvRow As DataGridViewRow In dgvLookUp.Rows
            Dim drv As DataRowView = TryCast(dgvRow.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso drv.Row Is drRow Then
                Dim dgvCell As DataGridViewCell = Nothing
                For Each dgvCol As DataGridViewColumn In dgvLookUp.Columns
                    If dgvCol.Visible Then
                        dgvCell = dgvRow.Cells(dgvCol.Index)
                        Exit For
                    End If
                Next
                If dgvCell IsNot Nothing Then dgvLookUp.CurrentCell = dgvCell
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The list's grid. A column named that the rows lack comes back as a column of no grid, so a
    ''' screen's DataCompleteBinding that hides it goes on to the columns that are there.
    ''' </summary>
    Public Class LookUpGrid
        Inherits DataGridView

        Public Shadows ReadOnly Property Columns() As LookUpColumns
            Get
                Return CType(MyBase.Columns, LookUpColumns)
            End Get
        End Property

        Protected Overrides Function CreateColumnsInstance() As DataGridViewColumnCollection
            Return New LookUpColumns(Me)
        End Function
    End Class

    Public Class LookUpColumns
        Inherits DataGridViewColumnCollection

        Public Sub New(ByVal dgv As DataGridView)
            MyBase.New(dgv)
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal columnName As String) As DataGridViewColumn
            Get
                Return If(MyBase.Item(columnName), New DataGridViewTextBoxColumn)
            End Get
        End Property
    End Class
End Class
