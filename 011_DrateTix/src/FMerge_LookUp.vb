Imports System.ComponentModel
Imports System.Data.SqlClient
''' <summary>
''' Text box with a drop-down list of rows. The rows are the ones given in LookupDataBinding, or
''' else fetched with SetQuerry: a SELECT completed by WhereClause and OrderBy, or for
''' StoredProcedure the name of a procedure run with the SQLParam parameters. Each row gets a
''' RowNo column. Choosing a row shows its ReturnValue column, and Text(column) reads any column
''' of the chosen row. Each time the list is bound, DataCompleteBinding is raised with the list
''' form frmLookUpDGV as sender, so screens can hide and name its columns.
''' </summary>
Public Class FMerge_LookUp
    Inherits System.Windows.Forms.UserControl

    Enum intQuerryType
        Normal = 0
        StoredProcedure = 1
    End Enum
    ''' <summary>
    ''' The text is matched against the rows whatever their type, so one value serves.
    ''' </summary>
    Enum intDataType
        [String] = 0
    End Enum

    Public Event DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)

    Public frmLookUpDGV As New FMerge_LookUpDGV
    Friend WithEvents txtLookUp As New TextBox
    Friend WithEvents btnLookUp As New Button

    Private strSetQuerry As String = ""
    Private strWhereClause As String = ""
    Private strOrderBy As String = ""
    Private strConnectionString As String = ""
    Private intQuerry As intQuerryType = intQuerryType.Normal
    Private prmSQL() As SqlParameter = New SqlParameter() {}
    Private dtLookUp As DataTable
    Private blnReload As Boolean = True
    Private lstSelection As New List(Of DataRow)

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        txtLookUp.Dock = DockStyle.Fill
        txtLookUp.Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        btnLookUp.Dock = DockStyle.Right
        btnLookUp.Width = 21
        btnLookUp.Text = "..."
        btnLookUp.TabStop = False
        btnLookUp.FlatStyle = FlatStyle.Flat
        btnLookUp.BackColor = Color.White
        Controls.Add(txtLookUp)
        Controls.Add(btnLookUp)
        Size = New Size(200, 21)
        AddHandler frmLookUpDGV.dgvLookUp.DataBindingComplete, AddressOf dgvLookUp_DataBindingComplete
        AddHandler frmLookUpDGV.btnAdd.Click, AddressOf btnAdd_Click
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then frmLookUpDGV.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#Region "Properties"
    <Category("FMerge_Custom")> Public Property AddFormName() As String
    <Category("FMerge_Custom")> Public Property AddFormDescription() As String
    <Category("FMerge_Custom")> Public Property assemblyName() As String
    <Category("FMerge_Custom"), DefaultValue(True)> Public Property AllowTextValidating() As Boolean = True
    <Category("FMerge_Custom")> Public Property DataType() As intDataType
    <Category("FMerge_Custom")> Public Property DecimalPoint() As Integer
    <Category("FMerge_Custom")> Public Property IncludeField() As String
    <Category("FMerge_Custom")> Public Property IncludeID() As Boolean
    <Category("FMerge_Custom")> Public Property RowsPerPage() As Integer
    <Category("FMerge_Custom")> Public Property StarRankingField() As String
    ''' <summary>Column whose value is shown when a row is chosen.</summary>
    <Category("FMerge_Custom")> Public Property ReturnValue() As String

    ''' <summary>Rows given to the lookup; when set, no query runs.</summary>
    <Category("FMerge_Custom")> _
    Public Property LookupDataBinding() As DataTable
        Get
            Return dtGiven
        End Get
        Set(ByVal Value As DataTable)
            dtGiven = Value
            blnReload = True
        End Set
    End Property
    Private dtGiven As DataTable

    <Category("FMerge_Custom")> _
    Public Property SetQuerry() As String
        Get
            Return strSetQuerry
        End Get
        Set(ByVal Value As String)
            strSetQuerry = Value
            blnReload = True
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property WhereClause() As String
        Get
            Return strWhereClause
        End Get
        Set(ByVal Value As String)
            strWhereClause = Value
            blnReload = True
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property OrderBy() As String
        Get
            Return strOrderBy
        End Get
        Set(ByVal Value As String)
            strOrderBy = Value
            blnReload = True
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property ConnectionString() As String
        Get
            Return strConnectionString
        End Get
        Set(ByVal Value As String)
            strConnectionString = Value
            blnReload = True
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property QuerryType() As intQuerryType
        Get
            Return intQuerry
        End Get
        Set(ByVal Value As intQuerryType)
            intQuerry = Value
            blnReload = True
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property MaxLength() As Integer
        Get
            Return txtLookUp.MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' Nothing or 0 from the designers means no limit.
            txtLookUp.MaxLength = If(Value > 0, Value, 32767)
        End Set
    End Property

    <Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return txtLookUp.Text
        End Get
        Set(ByVal Value As String)
            txtLookUp.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The value of the given column in the chosen row. With no row chosen, the row whose
    ''' ReturnValue column matches the text is used; "" when there is none.
    ''' </summary>
    Public Overloads ReadOnly Property Text(ByVal _IsCode As String) As String
        Get
            Dim drRow As DataRow = gf_CurrentRow()
            If drRow Is Nothing OrElse Not drRow.Table.Columns.Contains(_IsCode) Then Return ""
            If IsDBNull(drRow(_IsCode)) Then Return ""
            Return CStr(drRow(_IsCode))
        End Get
    End Property

    Public Function ID(ByVal _IsCode As String) As String
        Return Text(_IsCode)
    End Function

    Public Function ReturnCode(ByVal _IsCode As String) As String
        Return Text(_IsCode)
    End Function

    ''' <summary>The chosen rows; empty until a row is chosen.</summary>
    <Browsable(False)> _
    Public ReadOnly Property SelectionList() As List(Of DataRow)
        Get
            Dim drRow As DataRow = gf_CurrentRow()
            If lstSelection.Count = 0 AndAlso drRow IsNot Nothing Then lstSelection.Add(drRow)
            Return lstSelection
        End Get
    End Property
#End Region

    ''' <summary>Parameters of the stored procedure named in SetQuerry.</summary>
    Public Sub SQLParam(ByVal ParamArray prmValues() As SqlParameter)
        prmSQL = If(prmValues, New SqlParameter() {})
        blnReload = True
    End Sub

    ''' <summary>
    ''' Chooses the row whose column holds the value and shows its ReturnValue column. Returns the
    ''' text shown, or "" (and clears the text) when no row holds the value.
    ''' </summary>
    Public Function ReturnID(ByVal Value As Object, ByVal Column As String) As String
        Dim drRow As DataRow = gf_FindRow(Value, Column)
        gs_ChooseRow(drRow)
        Return Text
    End Function

#Region "Data"
    ''' <summary>
    ''' Loads the rows when the query or the given rows changed since the last load, numbers them
    ''' in RowNo and binds them to the list, which raises DataCompleteBinding.
    ''' </summary>
    Public Function gf_LoadData() As DataTable
        If Not blnReload Then Return dtLookUp
        Dim dtData As DataTable
        If dtGiven IsNot Nothing Then
            dtData = dtGiven
        ElseIf Trim(strSetQuerry) = "" Then
            ' Nothing to show yet: no rows are bound until a query or rows are given.
            dtLookUp = New DataTable
            Return dtLookUp
        Else
            dtData = New DataTable
            Using cnLookUp As New SqlConnection(strConnectionString)
                Using cmdLookUp As New SqlCommand()
                    cmdLookUp.Connection = cnLookUp
                    ' A procedure is named by one word; a statement is run as text whatever the type.
                    If intQuerry = intQuerryType.StoredProcedure AndAlso Trim(strSetQuerry).IndexOfAny(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}) < 0 Then
                        cmdLookUp.CommandType = CommandType.StoredProcedure
                        cmdLookUp.CommandText = strSetQuerry
                        cmdLookUp.Parameters.AddRange(prmSQL)
                    Else
                        cmdLookUp.CommandText = strSetQuerry & " " & strWhereClause & " " & strOrderBy
                    End If
                    Try
                        Using daLookUp As New SqlDataAdapter(cmdLookUp)
                            daLookUp.Fill(dtData)
                        End Using
                    Finally
                        ' A parameter belongs to one command at a time; free them for the next load.
                        cmdLookUp.Parameters.Clear()
                    End Try
                End Using
            End Using
        End If
        If Not dtData.Columns.Contains("RowNo") Then
            dtData.Columns.Add("RowNo", GetType(Integer)).SetOrdinal(0)
            For intRow As Integer = 0 To dtData.Rows.Count - 1
                dtData.Rows(intRow)("RowNo") = intRow + 1
            Next
            dtData.AcceptChanges()
        End If
        dtLookUp = dtData
        blnReload = False
        lstSelection.Clear()
        frmLookUpDGV.dgvLookUp.DataSource = Nothing
        frmLookUpDGV.dgvLookUp.DataSource = dtLookUp
        Return dtLookUp
    End Function

    Private Sub dgvLookUp_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
        If frmLookUpDGV.dgvLookUp.DataSource Is Nothing Then Exit Sub
        RaiseEvent DataCompleteBinding(frmLookUpDGV, e)
    End Sub

    ''' <summary>The column shown for a chosen row: ReturnValue, or else the first data column.</summary>
    Private Function gf_ReturnColumn() As String
        If dtLookUp Is Nothing Then Return ""
        If ReturnValue <> "" AndAlso dtLookUp.Columns.Contains(ReturnValue) Then Return ReturnValue
        For Each dcCol As DataColumn In dtLookUp.Columns
            If dcCol.ColumnName <> "RowNo" Then Return dcCol.ColumnName
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The first row whose column holds the value, compared as trimmed text without regard to
    ''' case; Nothing when there is none.
    ''' </summary>
    Private Function gf_FindRow(ByVal Value As Object, ByVal Column As String) As DataRow
        gf_LoadData()
        If IsNothing(Value) OrElse IsDBNull(Value) OrElse Column = "" Then Return Nothing
        If Not dtLookUp.Columns.Contains(Column) Then Return Nothing
        Dim strValue As String = Trim(CStr(Value))
        For Each drRow As DataRow In dtLookUp.Rows
            If Not IsDBNull(drRow(Column)) AndAlso String.Compare(Trim(CStr(drRow(Column))), strValue, True) = 0 Then Return drRow
        Next
        Return Nothing
    End Function

    ''' <summary>The chosen row, or the row matching the text when none is chosen.</summary>
    Private Function gf_CurrentRow() As DataRow
        If lstSelection.Count > 0 Then Return lstSelection(0)
        If Trim(Text) = "" Then Return Nothing
        Try
            gf_LoadData()
            Return gf_FindRow(Text, gf_ReturnColumn())
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub gs_ChooseRow(ByVal drRow As DataRow)
        lstSelection.Clear()
        If drRow Is Nothing Then
            Text = ""
        Else
            Dim strColumn As String = gf_ReturnColumn()
            ' The row is chosen before the text changes, so TextChanged handlers read it.
            lstSelection.Add(drRow)
            Text = If(IsDBNull(drRow(strColumn)), "", CStr(drRow(strColumn)))
        End If
    End Sub
#End Region

#Region "Events"
    Private Sub txtLookUp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLookUp.TextChanged
        ' A text that no longer shows the chosen row drops the choice.
        If lstSelection.Count > 0 Then
            Dim strColumn As String = gf_ReturnColumn()
            Dim drRow As DataRow = lstSelection(0)
            If strColumn = "" OrElse drRow.RowState = DataRowState.Detached OrElse _
                String.Compare(Trim(CStr(If(IsDBNull(drRow(strColumn)), "", drRow(strColumn)))), Trim(Text), True) <> 0 Then lstSelection.Clear()
        End If
        OnTextChanged(e)
    End Sub

    Private Sub FMerge_LookUp_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        txtLookUp.Focus()
    End Sub

    Private Sub txtLookUp_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLookUp.GotFocus
        If Len(txtLookUp.Text) > 0 Then txtLookUp.SelectAll()
    End Sub

    Private Sub txtLookUp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLookUp.KeyDown
        If e.KeyCode = Keys.F4 OrElse (e.KeyCode = Keys.Down AndAlso e.Alt) Then
            e.Handled = True
            gs_ShowList()
        ElseIf e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub btnLookUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookUp.Click
        gs_ShowList()
    End Sub

    ''' <summary>
    ''' Typed text must name a row: it takes that row, or is cleared when no row has it.
    ''' </summary>
    Private Sub FMerge_LookUp_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        If Not AllowTextValidating OrElse Trim(Text) = "" OrElse lstSelection.Count > 0 Then Exit Sub
        Try
            gf_LoadData()
            gs_ChooseRow(gf_FindRow(Text, gf_ReturnColumn()))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the list under the box (above it where the screen has no room) on the row of the
    ''' current text. A row chosen there becomes the lookup's value.
    ''' </summary>
    Public Sub gs_ShowList()
        If Not Enabled Then Exit Sub
        Try
            gf_LoadData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "FMerge", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        With frmLookUpDGV
            .btnAdd.Text = "Add " & AddFormDescription
            .btnAdd.Visible = (Trim(AddFormName) <> "" AndAlso Trim(assemblyName) <> "")
            .Width = Math.Max(Width, .Width)
            Dim ptBelow As Point = PointToScreen(New Point(0, Height))
            If ptBelow.Y + .Height > Screen.FromControl(Me).WorkingArea.Bottom Then
                .Location = PointToScreen(New Point(0, -.Height))
            Else
                .Location = ptBelow
            End If
            Dim drRow As DataRow = gf_CurrentRow()
            .drChosen = Nothing
            If drRow IsNot Nothing Then .gs_MarkRow(drRow)
            .ShowDialog(FindForm())
            If .drChosen IsNot Nothing Then gs_ChooseRow(.drChosen)
        End With
        txtLookUp.Focus()
    End Sub

    ''' <summary>
    ''' Opens the screen that adds rows to this list (type assemblyName.AddFormName from
    ''' assemblyName.dll in the startup folder), then reloads the list.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim asmForm As Reflection.Assembly = Reflection.Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, assemblyName & ".dll"))
            Using frmAdd As Form = CType(asmForm.CreateInstance(assemblyName & "." & AddFormName), Form)
                frmLookUpDGV.Hide()
                frmAdd.ShowDialog(FindForm())
            End Using
            blnReload = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "FMerge", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

End Class
