Imports System.ComponentModel
Imports System.Collections.ObjectModel

''' <summary>
''' Order of the nodes of an FMerge_TreeListView. Back keeps them as added, each new node at the
''' back of its level (the hierarchy loads parents before children in the order the data gives).
''' </summary>
Public Enum SortType
    Back = 0
End Enum

''' <summary>
''' Tree whose nodes carry one text per further column: a node's own text stands in the first
''' column (Columns(0)) and its Items in the columns after it, under a header that names them.
''' </summary>
Public Class FMerge_TreeListView
    Inherits System.Windows.Forms.UserControl

    Private Const HeaderHeight As Integer = 20

    Private WithEvents pnlHeader As New Panel
    Private WithEvents tvwNodes As New TreeView
    Private colColumns As New ColumnCollection(Me)
    Private colNodes As New NodeCollection(tvwNodes.Nodes)
    Private enmSortType As SortType = SortType.Back

    Public Sub New()
        MyBase.New()
        SuspendLayout()
        pnlHeader.Dock = DockStyle.Top
        pnlHeader.Height = HeaderHeight
        tvwNodes.Dock = DockStyle.Fill
        tvwNodes.DrawMode = TreeViewDrawMode.OwnerDrawText
        tvwNodes.FullRowSelect = True
        tvwNodes.HideSelection = False
        Controls.Add(tvwNodes)
        Controls.Add(pnlHeader)
        ResumeLayout(False)
    End Sub

    <Browsable(False)> _
    Public ReadOnly Property Columns() As ColumnCollection
        Get
            Return colColumns
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Nodes() As NodeCollection
        Get
            Return colNodes
        End Get
    End Property

    <Category("FMerge_Custom")> _
    Public Property Indent() As Integer
        Get
            Return tvwNodes.Indent
        End Get
        Set(ByVal Value As Integer)
            tvwNodes.Indent = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property SortType() As SortType
        Get
            Return enmSortType
        End Get
        Set(ByVal Value As SortType)
            enmSortType = Value
        End Set
    End Property

    ''' <summary>
    ''' Repaints header and rows after the columns or a node's items change.
    ''' </summary>
    Friend Sub RefreshColumns()
        pnlHeader.Invalidate()
        tvwNodes.Invalidate()
    End Sub

    Private Sub pnlHeader_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlHeader.Paint
        Dim intLeft As Integer = 0
        Dim rectCol As Rectangle

        For Each col As TreeListColumn In colColumns
            rectCol = New Rectangle(intLeft, 0, col.Width, HeaderHeight)
            ControlPaint.DrawButton(e.Graphics, rectCol, ButtonState.Normal)
            TextRenderer.DrawText(e.Graphics, col.Text, Font, Rectangle.Inflate(rectCol, -3, 0), ForeColor, _
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            intLeft += col.Width
        Next
    End Sub

    ''' <summary>
    ''' The node's text is drawn up to the end of the first column, then each of its Items in the
    ''' column that follows.
    ''' </summary>
    Private Sub tvwNodes_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles tvwNodes.DrawNode
        Dim blnSelected As Boolean = (e.State And TreeNodeStates.Selected) <> 0
        Dim clrText As Color = If(blnSelected, SystemColors.HighlightText, tvwNodes.ForeColor)
        Dim intLeft As Integer
        Dim intIndex As Integer
        Dim rectCell As Rectangle
        Dim nodItem As Node = TryCast(e.Node, Node)

        If e.Bounds.Width <= 0 OrElse e.Bounds.Height <= 0 Then Exit Sub
        If colColumns.Count = 0 Then
            e.DrawDefault = True
            Exit Sub
        End If
        If blnSelected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, New Rectangle(e.Bounds.X, e.Bounds.Y, tvwNodes.ClientSize.Width - e.Bounds.X, e.Bounds.Height))
        End If
        intLeft = colColumns(0).Width
        rectCell = New Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(0, intLeft - e.Bounds.X), e.Bounds.Height)
        TextRenderer.DrawText(e.Graphics, e.Node.Text, tvwNodes.Font, rectCell, clrText, _
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        If nodItem Is Nothing Then Exit Sub
        For intIndex = 0 To nodItem.Items.Count - 1
            If intIndex + 1 >= colColumns.Count Then Exit For
            rectCell = New Rectangle(intLeft + 3, e.Bounds.Y, colColumns(intIndex + 1).Width - 3, e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, nodItem.Items(intIndex).Text, tvwNodes.Font, rectCell, clrText, _
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            intLeft += colColumns(intIndex + 1).Width
        Next
    End Sub

    ''' <summary>
    ''' A column of the list: its header text and width in pixels.
    ''' </summary>
    Public Class TreeListColumn
        Public Text As String
        Public Width As Integer
    End Class

    Public Class ColumnCollection
        Inherits Collection(Of TreeListColumn)

        Private ctlOwner As FMerge_TreeListView

        Friend Sub New(ByVal owner As FMerge_TreeListView)
            ctlOwner = owner
        End Sub

        Public Overloads Function Add(ByVal text As String, ByVal width As Integer) As TreeListColumn
            Dim col As New TreeListColumn
            col.Text = text
            col.Width = width
            Add(col)
            Return col
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TreeListColumn)
            MyBase.InsertItem(index, item)
            ctlOwner.RefreshColumns()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            ctlOwner.RefreshColumns()
        End Sub
    End Class
End Class

''' <summary>
''' A node of an FMerge_TreeListView. Its Text fills the first column and its Items the columns
''' after it.
''' </summary>
Public Class Node
    Inherits System.Windows.Forms.TreeNode

    Private colNodes As NodeCollection
    Private colItems As New NodeItemCollection(Me)

    Public Sub New(ByVal text As String)
        MyBase.New(text)
        colNodes = New NodeCollection(MyBase.Nodes)
    End Sub

    Public Shadows ReadOnly Property Nodes() As NodeCollection
        Get
            Return colNodes
        End Get
    End Property

    Public ReadOnly Property Items() As NodeItemCollection
        Get
            Return colItems
        End Get
    End Property

    Public ReadOnly Property HasChildren() As Boolean
        Get
            Return colNodes.Count > 0
        End Get
    End Property
End Class

''' <summary>
''' The children of a tree list or of a node, handed out as Node.
''' </summary>
Public Class NodeCollection
    Implements IEnumerable

    Private colInner As TreeNodeCollection

    Friend Sub New(ByVal inner As TreeNodeCollection)
        colInner = inner
    End Sub

    Public Function Add(ByVal text As String) As Node
        Dim nodNew As New Node(text)
        colInner.Add(nodNew)
        Return nodNew
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Node
        Get
            Return CType(colInner(index), Node)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return colInner.Count
        End Get
    End Property

    Public Sub Clear()
        colInner.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return colInner.GetEnumerator()
    End Function
End Class

''' <summary>
''' The text a node shows in one of the columns after the first.
''' </summary>
Public Class NodeItem
    Public Text As String
End Class

Public Class NodeItemCollection
    Inherits Collection(Of NodeItem)

    Private nodOwner As Node

    Friend Sub New(ByVal owner As Node)
        nodOwner = owner
    End Sub

    Public Overloads Function Add(ByVal text As String) As NodeItem
        Dim itmNew As New NodeItem
        itmNew.Text = text
        Add(itmNew)
        Return itmNew
    End Function

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As NodeItem)
        MyBase.InsertItem(index, item)
        If nodOwner.TreeView IsNot Nothing Then nodOwner.TreeView.Invalidate()
    End Sub
End Class
