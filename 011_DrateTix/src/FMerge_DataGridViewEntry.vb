Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' The entry grid of the screens. Its columns edit through their own controls: a lookup column
''' picks a row from the data set up by AddLookupData (the cell shows the display field and keeps
''' the hidden field in its Tag), a number column takes the rules of AddNumberBox. A screen calls
''' AddLookupData or AddNumberBox from its CellBeginEdit handler for the cell about to be edited.
''' </summary>
Partial Public Class FMerge_DataGridViewEntry
    Inherits System.Windows.Forms.DataGridView

    ''' <summary>Raised from the grid's menu; the screen removes the row.</summary>
    Public Event RowDelete_Click()
    Public Event RowDeleteAll_Click()

    Private mContextMenu As Boolean
    Private mnuGrid As ContextMenuStrip
    Private mFirstDisplayedRow As Integer = -1

    'Lookup of the cell being edited
    Friend mLookupTable As DataTable
    Friend mLookupHiddenField As String = ""
    Friend mLookupDisplayField As String = ""
    Friend mLookupValidating As Boolean = True

    'Number box of the cell being edited
    Friend mAllowNegative As Boolean = True
    Friend mDecimalPlaces As Integer
    Friend mMaxLength As Integer

    'Drop-down of the cell being edited
    Friend mDropMaxLength As Integer
    Friend mDropForeColor As Color = Color.Black
    Friend mDropDetailsForm As Form
    Friend mDropExtra As String = ""

    'The text box editing the current cell, and the lookup list shown under it
    Private WithEvents mEditBox As TextBox
    Private WithEvents dgvLookUp As DataGridView
    Private ddLookUp As ToolStripDropDown
    Private mPicking As Boolean

    Public Sub New()
        DoubleBuffered = True
    End Sub

    ''' <summary>The designers create the grid with the form's component container.</summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>
    ''' True gives the grid a menu with Delete Row and Delete All Rows, raised to the screen as
    ''' RowDelete_Click and RowDeleteAll_Click.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(False)> _
    Public Property DataGridContextMenu() As Boolean
        Get
            Return mContextMenu
        End Get
        Set(ByVal value As Boolean)
            mContextMenu = value
            If value Then
                If mnuGrid Is Nothing Then
                    mnuGrid = New ContextMenuStrip
                    mnuGrid.Items.Add("Delete Row", Nothing, AddressOf mnuDeleteRow_Click)
                    mnuGrid.Items.Add("Delete All Rows", Nothing, AddressOf mnuDeleteAll_Click)
                End If
                ContextMenuStrip = mnuGrid
            ElseIf ContextMenuStrip Is mnuGrid Then
                ContextMenuStrip = Nothing
            End If
        End Set
    End Property

    Private Sub mnuDeleteRow_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RowDelete_Click()
    End Sub

    Private Sub mnuDeleteAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RowDeleteAll_Click()
    End Sub

#Region "Scroll position kept over a long loop"
    ''' <summary>Keeps the first row the user sees, for SetBack_… after a loop has scrolled.</summary>
    Public Sub Get_UserChoose_first_VerticalScrollRowIndex_Display()
        mFirstDisplayedRow = FirstDisplayedScrollingRowIndex
    End Sub

    Public Sub SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
        If mFirstDisplayedRow >= 0 AndAlso mFirstDisplayedRow < Rows.Count Then
            If Rows(mFirstDisplayedRow).Visible Then FirstDisplayedScrollingRowIndex = mFirstDisplayedRow
        End If
    End Sub

    ''' <summary>Brings the row a loop is working on into view and lets the grid repaint.</summary>
    Public Sub AutoChanged_VerticalScrollRowIndex_Display_ByLoop(ByVal iLoopRowIndex As Integer)
        If iLoopRowIndex >= 0 AndAlso iLoopRowIndex < Rows.Count Then
            If Rows(iLoopRowIndex).Visible Then FirstDisplayedScrollingRowIndex = iLoopRowIndex
        End If
        Application.DoEvents()
    End Sub
#End Region

#Region "Editing set-up"
    ''' <summary>
    ''' Sets up the lookup of the cell about to be edited: the rows of strSQL and strWhereClause
    ''' on strConnection. The cell shows strDisplayField of the row picked and keeps strHiddenField
    ''' (the column's Tag) in its Tag. With bValidating, text that fits no row is cleared.
    ''' </summary>
    Public Sub AddLookupData(ByVal strHiddenField As String, ByVal strConnection As String, ByVal strSQL As String, _
                             ByVal strWhereClause As String, ByVal strDisplayField As String, _
                             Optional ByVal strDisplayMember As String = "", Optional ByVal strAssemblyName As String = "", _
                             Optional ByVal strFormName As String = "", Optional ByVal bValidating As Boolean = True)
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(strSQL & " " & strWhereClause, strConnection)
            da.Fill(dt)
        End Using
        mLookupTable = dt
        mLookupHiddenField = "" & strHiddenField
        mLookupDisplayField = "" & strDisplayField
        mLookupValidating = bValidating
    End Sub

    ''' <summary>
    ''' Sets the number rules of the cell about to be edited: negatives allowed or not, the decimal
    ''' places the value is rounded to (0 keeps what is typed) and the most characters typed.
    ''' </summary>
    Public Sub AddNumberBox(ByVal bAllowNegative As Boolean, Optional ByVal intDecimal As EditType = 0, Optional ByVal intMaxLength As Integer = 0)
        mAllowNegative = bAllowNegative
        mDecimalPlaces = intDecimal
        mMaxLength = intMaxLength
    End Sub

    ''' <summary>
    ''' Sets the drop-down cell about to be edited: its longest text and text colour; with
    ''' bDropDown, F4 opens fDetailsForm for the cell (handed strExtra in its Tag).
    ''' </summary>
    Public Sub AddDropDownData(ByVal strMaxLength As String, ByVal intDecimal As Integer, ByVal cForeColor As Color, _
                               ByVal cSelectionColor As Color, ByVal bDropDown As Boolean, ByVal fDetailsForm As Form, _
                               ByVal strExtra As String, ByVal dtblExtra As DataTable, ByVal dtblExtraOther As DataTable, _
                               ByVal dtblNotesCell As DataTable, ByVal strCheck As String, ByVal dgv As DataGridView)
        mDropMaxLength = Val(strMaxLength)
        mDropForeColor = cForeColor
        mDropDetailsForm = IIf(bDropDown, fDetailsForm, Nothing)
        mDropExtra = strExtra
    End Sub

    Protected Overrides Sub OnCellEnter(ByVal e As DataGridViewCellEventArgs)
        ' What the last cell was set up with does not carry over to this one.
        mLookupTable = Nothing
        mAllowNegative = True
        mDecimalPlaces = 0
        mMaxLength = 0
        mDropDetailsForm = Nothing
        MyBase.OnCellEnter(e)
    End Sub
#End Region

#Region "Editing"
    ''' <summary>The cell's text box takes the rules set for the cell being edited.</summary>
    Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
        mEditBox = TryCast(e.Control, TextBox)
        If mEditBox IsNot Nothing Then
            If TypeOf CurrentCell Is NumberBoxCell AndAlso mMaxLength > 0 Then
                mEditBox.MaxLength = mMaxLength
            ElseIf TypeOf CurrentCell Is DropDownCell Then
                If mDropMaxLength > 0 Then mEditBox.MaxLength = mDropMaxLength
                mEditBox.ForeColor = mDropForeColor
            End If
        End If
        MyBase.OnEditingControlShowing(e)
    End Sub

    ''' <summary>A number cell takes digits, one decimal point, group commas, and a leading minus where negatives are allowed.</summary>
    Private Sub mEditBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles mEditBox.KeyPress
        If Not IsCurrentCellInEditMode OrElse Not TypeOf CurrentCell Is NumberBoxCell Then Exit Sub
        Dim sRest As String = mEditBox.Text.Remove(mEditBox.SelectionStart, mEditBox.SelectionLength)
        Select Case e.KeyChar
            Case "0"c To "9"c, ","c
            Case "."c
                If sRest.Contains(".") Then e.Handled = True
            Case "-"c
                If Not mAllowNegative OrElse mEditBox.SelectionStart <> 0 OrElse sRest.Contains("-") Then e.Handled = True
            Case Else
                If Not Char.IsControl(e.KeyChar) Then e.Handled = True
        End Select
    End Sub

    Private Sub mEditBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mEditBox.TextChanged
        If Not mPicking AndAlso mEditBox.Focused AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is LookupCell Then ShowLookUp()
    End Sub

    ''' <summary>
    ''' F4 opens the lookup list, or the details form of a drop-down cell; while the list is open Up
    ''' and Down move in it and Escape closes it.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If IsCurrentCellInEditMode Then
            If keyData = Keys.F4 AndAlso TypeOf CurrentCell Is LookupCell Then
                ShowLookUp()
                Return True
            ElseIf keyData = Keys.F4 AndAlso TypeOf CurrentCell Is DropDownCell AndAlso mDropDetailsForm IsNot Nothing Then
                mDropDetailsForm.Tag = mDropExtra
                mDropDetailsForm.ShowDialog(FindForm())
                Return True
            ElseIf ddLookUp IsNot Nothing AndAlso ddLookUp.Visible Then
                Select Case keyData
                    Case Keys.Up, Keys.Down
                        If dgvLookUp.RowCount > 0 Then
                            Dim idx As Integer = 0
                            If dgvLookUp.CurrentRow IsNot Nothing Then idx = dgvLookUp.CurrentRow.Index + IIf(keyData = Keys.Down, 1, -1)
                            idx = Math.Max(0, Math.Min(dgvLookUp.RowCount - 1, idx))
                            dgvLookUp.CurrentCell = dgvLookUp.Rows(idx).Cells(dgvLookUp.FirstDisplayedCell.ColumnIndex)
                            PickLookUp(idx)
                        End If
                        Return True
                    Case Keys.Escape
                        ddLookUp.Close()
                        Return True
                End Select
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>Lists the lookup rows whose display field begins with the text typed.</summary>
    Private Sub ShowLookUp()
        If mLookupTable Is Nothing OrElse Not mLookupTable.Columns.Contains(mLookupDisplayField) OrElse mEditBox Is Nothing Then Exit Sub
        If ddLookUp Is Nothing Then
            dgvLookUp = New DataGridView
            With dgvLookUp
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .BackgroundColor = Color.White
                .Size = New Size(320, 160)
            End With
            Dim host As New ToolStripControlHost(dgvLookUp)
            host.Margin = Padding.Empty
            host.Padding = Padding.Empty
            ddLookUp = New ToolStripDropDown
            ddLookUp.Padding = Padding.Empty
            ddLookUp.AutoClose = False
            ddLookUp.Items.Add(host)
        End If
        Dim dv As DataView = TryCast(dgvLookUp.DataSource, DataView)
        If dv Is Nothing OrElse dv.Table IsNot mLookupTable Then
            dv = New DataView(mLookupTable)
            dgvLookUp.DataSource = dv
            If dgvLookUp.Columns.Contains(mLookupHiddenField) Then dgvLookUp.Columns(mLookupHiddenField).Visible = False
        End If
        dv.RowFilter = "CONVERT([" & mLookupDisplayField.Replace("]", "\]") & "], 'System.String') LIKE '" & _
                       mEditBox.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "*'"
        If dv.Count = 0 Then
            ddLookUp.Close()
        ElseIf Not ddLookUp.Visible Then
            ddLookUp.Show(mEditBox, New Point(0, mEditBox.Height))
            mEditBox.Focus()
        End If
    End Sub

    Private Sub PickLookUp(ByVal iRow As Integer)
        mPicking = True
        mEditBox.Text = CType(dgvLookUp.Rows(iRow).DataBoundItem, DataRowView)(mLookupDisplayField).ToString
        mEditBox.SelectAll()
        mPicking = False
        NotifyCurrentCellDirty(True)
    End Sub

    Private Sub dgvLookUp_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLookUp.CellDoubleClick
        If e.RowIndex < 0 OrElse mEditBox Is Nothing Then Exit Sub
        PickLookUp(e.RowIndex)
        ddLookUp.Close()
        EndEdit()
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        If ddLookUp IsNot Nothing Then ddLookUp.Close()
        MyBase.OnCellEndEdit(e)
    End Sub
#End Region

#Region "Committing an edit"
    ''' <summary>
    ''' The text typed picks the lookup row whose display field is that text, or else the only row
    ''' it begins. The cell takes that row's display field and keeps its hidden field in Tag; text
    ''' that fits no row is cleared where the lookup validates. Without a lookup set up, Nothing.
    ''' </summary>
    Friend Function ParseLookup(ByVal cell As DataGridViewCell, ByVal formattedValue As Object) As Object
        If mLookupTable Is Nothing OrElse Not mLookupTable.Columns.Contains(mLookupDisplayField) Then Return Nothing
        Dim sText As String = Trim("" & formattedValue)
        Dim row As DataRow = Nothing
        If sText <> "" Then
            Dim starts As DataRow = Nothing, nStarts As Integer = 0
            For Each r As DataRow In mLookupTable.Rows
                Dim sDisplay As String = r(mLookupDisplayField).ToString
                If String.Compare(sDisplay, sText, True) = 0 Then
                    row = r
                    Exit For
                End If
                If sDisplay.StartsWith(sText, StringComparison.OrdinalIgnoreCase) Then
                    starts = r
                    nStarts += 1
                End If
            Next
            If row Is Nothing AndAlso nStarts = 1 Then row = starts
        End If
        If row IsNot Nothing Then
            If mLookupTable.Columns.Contains(mLookupHiddenField) Then cell.Tag = row(mLookupHiddenField).ToString
            Return row(mLookupDisplayField).ToString
        ElseIf sText = "" OrElse mLookupValidating Then
            cell.Tag = ""
            Return ""
        End If
        Return sText
    End Function

    ''' <summary>
    ''' Rounds the number typed to the decimal places set; a value that is no number, or negative
    ''' where negatives are not allowed, leaves the cell as it was.
    ''' </summary>
    Friend Function ParseNumber(ByVal cell As DataGridViewCell, ByVal formattedValue As Object) As Object
        Dim sText As String = Trim("" & formattedValue)
        Dim bNumericType As Boolean = cell.ValueType IsNot Nothing AndAlso cell.ValueType IsNot GetType(String) AndAlso cell.ValueType IsNot GetType(Object)
        If sText = "" Then
            If bNumericType Then Return DBNull.Value
            Return ""
        ElseIf Not IsNumeric(sText) OrElse (Not mAllowNegative AndAlso CDec(sText) < 0) Then
            Return cell.Value
        End If
        Dim decValue As Decimal = CDec(sText)
        If mDecimalPlaces > 0 Then decValue = Math.Round(decValue, mDecimalPlaces, MidpointRounding.AwayFromZero)
        If bNumericType Then
            Return decValue
        ElseIf mDecimalPlaces > 0 Then
            Return decValue.ToString("N" & mDecimalPlaces)
        End If
        Return decValue.ToString("#,##0.##########")
    End Function
#End Region

End Class
