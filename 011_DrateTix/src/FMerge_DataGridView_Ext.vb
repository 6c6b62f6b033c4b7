' A user control that shows a title, an add link, a filter check box and a filter label across a
' top strip, above a read-only grid where one whole row is selected at a time. Clicking the link
' and double-clicking a row are passed on as the control's own events. Keys typed on the grid
' build a filter text, which is stored as lblFilter's text. ApplyFilter turns that text into a
' RowFilter on the DefaultView of the grid's DataTable, matched against the current column.
' Unticking the check box saves and clears the RowFilter, and ticking it puts the saved one back;
' LayoutTop places the strip's controls again after each text or width change.
Imports System.ComponentModel

''' <summary>
''' The summary list of a screen: a title, a (+) link that raises labelAdd_Click, and the grid
''' dgvData whose double click raises DGV_Ext_CellDoubleClick. Typing on the grid filters the rows
''' of its DataTable to those whose current column holds the text typed, shown in lblFilter
''' (".........." when there is none). chkFilterBy shows that a filter is on; clearing it shows
''' every row and ticking it again puts the filter back.
''' </summary>
Public Class FMerge_DataGridView_Ext
    Inherits System.Windows.Forms.UserControl

    Public Event labelAdd_Click()
    Public Event DGV_Ext_CellDoubleClick()

    ''' <summary>
    ''' The label shows this text when no filter is on. KeyPress reads it back as an empty filter,
    ''' so lblFilter.Text is the only place the filter text is kept.
    ''' </summary>
    Public Const NoFilter As String = ".........."

    Public WithEvents dgvData As New FMerge_DataGridView
    Public WithEvents lblAdd As New Label
    Public WithEvents chkFilterBy As New CheckBox
    Public lblFilter As New Label
    Private lblTitle As New Label
    Private pnlTop As New Panel
    Private mAddFormName As String = ""
    Private mAddFormDescription As String = ""
    ''' <summary>
    ''' Holds the RowFilter that was removed when chkFilterBy was unticked. It stays "" until the
    ''' box is unticked for the first time.
    ''' </summary>
    Private mSavedFilter As String = ""

    Public Sub New()
        With dgvData
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .RowHeadersVisible = False
        End With
        pnlTop.Dock = DockStyle.Top
        pnlTop.Height = 24
        lblTitle.AutoSize = True
        lblTitle.Location = New Point(3, 5)
        lblTitle.Font = New Font("Tahoma", 8.25!, FontStyle.Bold)
        lblAdd.AutoSize = True
        lblAdd.Text = "(+)"
        lblAdd.ForeColor = Color.Blue
        lblAdd.Cursor = Cursors.Hand
        lblAdd.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        chkFilterBy.AutoSize = True
        chkFilterBy.Text = "Filter"
        chkFilterBy.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblFilter.AutoSize = True
        lblFilter.Text = NoFilter
        lblFilter.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        pnlTop.Controls.AddRange(New Control() {lblTitle, lblFilter, chkFilterBy, lblAdd})
        ' The panel is added last, so it is docked first and takes the top strip; the grid then
        ' fills only the space below it.
        Controls.Add(dgvData)
        Controls.Add(pnlTop)
        Size = New Size(400, 300)
        LayoutTop()
    End Sub

    <Category("FMerge_Custom")> _
    Public Property DGVTitle() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    ''' <summary>The screen the (+) link adds a record on.</summary>
    <Category("FMerge_Custom")> _
    Public Property AddFormName() As String
        Get
            Return mAddFormName
        End Get
        Set(ByVal value As String)
            mAddFormName = value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property AddFormDescription() As String
        Get
            Return mAddFormDescription
        End Get
        Set(ByVal value As String)
            mAddFormDescription = value
            ' The longer link text changes the link's preferred width, so the strip has to be laid
            ' out again.
            lblAdd.Text = "(+) " & value
            LayoutTop()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property DGVRowSelectionColor() As Color
        Get
            Return dgvData.DefaultCellStyle.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            dgvData.DefaultCellStyle.SelectionBackColor = value
        End Set
    End Property

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        LayoutTop()
    End Sub

    Private Sub LayoutTop()
        ' Places lblAdd, then chkFilterBy, then lblFilter from right to left, with 6 pixels
        ' between them. For example, on a 400-pixel panel a 25-pixel link starts at 397 - 31 =
        ' 366.
        Dim x As Integer = pnlTop.Width - 3
        For Each c As Control In New Control() {lblAdd, chkFilterBy, lblFilter}
            x -= c.PreferredSize.Width + 6
            c.Location = New Point(x, 4)
        Next
    End Sub

    Private Sub lblAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblAdd.Click
        RaiseEvent labelAdd_Click()
    End Sub

    Private Sub dgvData_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvData.CellDoubleClick
        ' Double-clicking a header cell (RowIndex -1) raises nothing.
        If e.RowIndex >= 0 Then RaiseEvent DGV_Ext_CellDoubleClick()
    End Sub

    Private ReadOnly Property SummaryTable() As DataTable
        Get
            ' A grid bound to a DataTable or to a DataView both lead to the table whose
            ' DefaultView carries the filter. Any other source gives Nothing, so no filter is
            ' applied.
            If TypeOf dgvData.DataSource Is DataTable Then Return dgvData.DataSource
            If TypeOf dgvData.DataSource Is DataView Then Return CType(dgvData.DataSource, DataView).Table
            Return Nothing
        End Get
    End Property

    ''' <summary>Typing narrows the rows; Backspace takes a character off, Escape clears the filter.</summary>
    Private Sub dgvData_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles dgvData.KeyPress
        ' Builds the new filter from the text shown now. For example, "ab" followed by Backspace
        ' gives "a", and Escape gives "".
        Dim sFilter As String = IIf(lblFilter.Text = NoFilter, "", lblFilter.Text)
        If e.KeyChar = ChrW(Keys.Escape) Then
            sFilter = ""
        ElseIf e.KeyChar = ChrW(Keys.Back) Then
            If sFilter.Length > 0 Then sFilter = sFilter.Substring(0, sFilter.Length - 1)
        ElseIf Not Char.IsControl(e.KeyChar) Then
            sFilter &= e.KeyChar
        Else
            ' Other control keys, such as Enter or Tab, are left for the grid to handle.
            Exit Sub
        End If
        e.Handled = True
        ApplyFilter(sFilter)
    End Sub

    Private Sub ApplyFilter(ByVal sFilter As String)
        Dim dt As DataTable = SummaryTable
        If dt Is Nothing Then Exit Sub
        If sFilter = "" Then
            lblFilter.Text = NoFilter
            dt.DefaultView.RowFilter = ""
        Else
            Dim iCol As Integer = 0
            If dgvData.CurrentCell IsNot Nothing Then iCol = dgvData.CurrentCell.ColumnIndex
            Dim sColumn As String = dgvData.Columns(iCol).DataPropertyName
            ' If the column is unbound or the table lacks it, the earlier filter and label stay as
            ' they are.
            If Not dt.Columns.Contains(sColumn) Then Exit Sub
            lblFilter.Text = sFilter
            ' Each value is converted to text and matched anywhere within it. Quotes are doubled,
            ' and [, * and % are wrapped in brackets so they match as themselves. For example,
            ' typing 50% gives LIKE '%50[%]%'.
            dt.DefaultView.RowFilter = "CONVERT([" & sColumn.Replace("]", "\]") & "], 'System.String') LIKE '%" & _
                                       sFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
        End If
        LayoutTop()
    End Sub

    Private Sub chkFilterBy_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFilterBy.CheckedChanged
        Dim dt As DataTable = SummaryTable
        If dt Is Nothing Then Exit Sub
        If chkFilterBy.Checked Then
            ' Only a non-empty saved filter is put back. lblFilter keeps showing NoFilter until
            ' the next key is typed.
            If mSavedFilter <> "" Then dt.DefaultView.RowFilter = mSavedFilter
        Else
            mSavedFilter = dt.DefaultView.RowFilter
            dt.DefaultView.RowFilter = ""
            lblFilter.Text = NoFilter
            LayoutTop()
        End If
    End Sub
End Class
