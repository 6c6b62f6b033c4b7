' Defines the column and cell types nested in the entry grid; each column hands its own cell type
' to the base constructor as the template for new cells. LookupCell and NumberBoxCell send
' committed text to the grid's ParseLookup and ParseNumber, so their results depend on the
' settings a screen put on the grid for the current cell. Outside an FMerge_DataGridViewEntry they
' parse as plain text cells. CalendarCell edits through CalendarEditingControl, a DateTimePicker
' implementing the grid's editing-control contract, while ProgressCell and
' DataGridViewDisableButtonCell only change how cells paint.
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' The column and cell types of the entry grid, each with the control it edits through.
''' </summary>
Partial Public Class FMerge_DataGridViewEntry

#Region "LookupColumn"
    ''' <summary>Edited through the grid's lookup list (see AddLookupData).</summary>
    Public Class LookupColumn
        Inherits DataGridViewColumn

        Public Sub New()
            ' The cell type alone is what the grid's editing code tests to treat a cell as a
            ' lookup.
            MyBase.New(New LookupCell)
        End Sub
    End Class

    Public Class LookupCell
        Inherits DataGridViewTextBoxCell

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, _
                                                      ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, _
                                                      ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
            Dim g As FMerge_DataGridViewEntry = TryCast(DataGridView, FMerge_DataGridViewEntry)
            Dim value As Object = Nothing
            ' ParseLookup gives Nothing only when no lookup table with the display field was set
            ' up since the cell was entered; in that case the base parse is used.
            If g IsNot Nothing Then value = g.ParseLookup(Me, formattedValue)
            If value Is Nothing Then value = MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            Return value
        End Function
    End Class
#End Region

#Region "FMerge_NumberBox column"
    ''' <summary>Edited under the rules of AddNumberBox.</summary>
    Public Class FMerge_NumberBox
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New NumberBoxCell)
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End Sub
    End Class

    Public Class NumberBoxCell
        Inherits DataGridViewTextBoxCell

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, _
                                                      ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, _
                                                      ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
            Dim g As FMerge_DataGridViewEntry = TryCast(DataGridView, FMerge_DataGridViewEntry)
            If g Is Nothing Then Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            ' The grid's result is returned as is. With 2 decimal places on a String-typed cell,
            ' 1234.567 comes back as N2 text, 1,234.57 where the culture groups with commas; a
            ' non-number returns the cell's current value.
            Return g.ParseNumber(Me, formattedValue)
        End Function
    End Class
#End Region

#Region "FMerge_TextBox column"
    Public Class FMerge_TextBox
        Inherits DataGridViewTextBoxColumn
    End Class
#End Region

#Region "DropDownColumn"
    ''' <summary>Edited under the settings of AddDropDownData.</summary>
    Public Class DropDownColumn
        Inherits DataGridViewColumn

        Public Sub New()
            ' Like LookupCell, the DropDownCell type is the mark the grid checks before applying
            ' AddDropDownData settings and opening the details form on F4.
            MyBase.New(New DropDownCell)
        End Sub
    End Class

    Public Class DropDownCell
        Inherits DataGridViewTextBoxCell
    End Class
#End Region

#Region "CalendarColumn"
    Public Class CalendarColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New CalendarCell)
        End Sub
    End Class

    Public Class CalendarCell
        Inherits DataGridViewTextBoxCell

        Public Sub New()
            ' Short-date display pattern, matching the picker's Short format.
            Style.Format = "d"
        End Sub

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            ' The grid creates the editing control from EditType; if some other control is hosted,
            ' the picker set-up is skipped.
            Dim ctl As CalendarEditingControl = TryCast(DataGridView.EditingControl, CalendarEditingControl)
            If ctl Is Nothing Then Exit Sub
            ' A new or empty cell holds no date, so the picker opens on today.
            If IsDate(Value) Then
                ctl.Value = CDate(Value)
            Else
                ctl.Value = Today
            End If
        End Sub

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(CalendarEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                ' Values are stored as Date; when the edit is committed, the grid converts the
                ' short-date text from the picker into that type.
                Return GetType(Date)
            End Get
        End Property

        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return Today
            End Get
        End Property
    End Class

    Public Class CalendarEditingControl
        Inherits DateTimePicker
        Implements IDataGridViewEditingControl

        ''' <summary>
        ''' The grid sets this when it hosts the control, and OnValueChanged needs it to flag the
        ''' cell dirty.
        ''' </summary>
        Private mGrid As DataGridView
        Private mChanged As Boolean
        Private mRowIndex As Integer

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                ' The grid reads the date back as short-date text, the same form the cell's "d"
                ' format shows.
                Return Value.ToShortDateString()
            End Get
            Set(ByVal value As Object)
                ' Text that is not a date is ignored and the picker keeps its date.
                If IsDate(value) Then Me.Value = CDate(value)
            End Set
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
            ' Cell colours go to the drop-down month calendar, not to the picker's own text area.
            CalendarForeColor = dataGridViewCellStyle.ForeColor
            CalendarMonthBackground = dataGridViewCellStyle.BackColor
        End Sub

        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return mRowIndex
            End Get
            Set(ByVal value As Integer)
                mRowIndex = value
            End Set
        End Property

        Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with KeyCode drops modifiers, so Shift+Left counts as Left too. Arrow, Home,
            ' End and page keys stay with the picker so the user can move between and change date
            ' parts. Other keys, such as Tab, go to the picker only when the grid does not want
            ' them.
            Select Case key And Keys.KeyCode
                Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                    Return True
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return mGrid
            End Get
            Set(ByVal value As DataGridView)
                mGrid = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return mChanged
            End Get
            Set(ByVal value As Boolean)
                mChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            ' Marking the cell dirty as soon as the date changes makes the grid treat the cell as
            ' edited, so the new date is pushed back on commit. mGrid stays Nothing until the grid
            ' hosts the control.
            mChanged = True
            If mGrid IsNot Nothing Then mGrid.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventargs)
        End Sub
    End Class
#End Region

#Region "ProgressColumn"
    ''' <summary>A read-only bar showing the cell's value as a percentage (0 to 100).</summary>
    Public Class ProgressColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New ProgressCell)
        End Sub
    End Class

    Public Class ProgressCell
        Inherits DataGridViewTextBoxCell

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                ' Values are integers and new rows start at 0, which paints as an empty bar.
                Return GetType(Integer)
            End Get
        End Property

        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return 0
            End Get
        End Property

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, _
                                      ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, _
                                      ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, _
                                      ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            Dim iPercent As Integer = 0
            ' Values are clamped to 0 to 100: 150 paints as 100, -5 as 0, and anything
            ' non-numeric, DBNull included, as 0.
            If IsNumeric(value) Then iPercent = Math.Max(0, Math.Min(100, CInt(value)))
            ' The base paints background, border and selection, but it gets no value and no
            ' ContentForeground part, so the cell's own text is not drawn under the bar.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, Nothing, "", errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)
            ' A 100 by 22 cell gives a bar 95 by 15 pixels, inset 2 from the left and 3 from the
            ' top.
            Dim rBar As New Rectangle(cellBounds.X + 2, cellBounds.Y + 3, cellBounds.Width - 5, cellBounds.Height - 7)
            If rBar.Width <= 0 OrElse rBar.Height <= 0 Then Exit Sub
            graphics.FillRectangle(Brushes.White, rBar)
            ' At 40 percent the filled part is 95 * 40 / 100 = 38 pixels wide; 0 percent draws no
            ' fill.
            If iPercent > 0 Then graphics.FillRectangle(Brushes.LimeGreen, New Rectangle(rBar.X, rBar.Y, CInt(rBar.Width * iPercent / 100), rBar.Height))
            graphics.DrawRectangle(Pens.Gray, rBar)
            TextRenderer.DrawText(graphics, iPercent & "%", cellStyle.Font, rBar, Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
#End Region

#Region "DataGridViewDisableButtonColumn"
    Public Class DataGridViewDisableButtonColumn
        Inherits DataGridViewButtonColumn

        Public Sub New()
            ' Replacing the template makes every new cell of this column a
            ' DataGridViewDisableButtonCell, so Enabled can be set cell by cell.
            CellTemplate = New DataGridViewDisableButtonCell
        End Sub
    End Class

    ''' <summary>A button cell that can be greyed out; a disabled button paints greyed.</summary>
    Public Class DataGridViewDisableButtonCell
        Inherits DataGridViewButtonCell

        Private mEnabled As Boolean = True

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
            End Set
        End Property

        Public Overrides Function Clone() As Object
            ' Enabled is copied onto the clone by hand so that copies of this cell, such as those
            ' the grid makes from the template, keep its setting.
            Dim cell As DataGridViewDisableButtonCell = CType(MyBase.Clone(), DataGridViewDisableButtonCell)
            cell.Enabled = mEnabled
            Return cell
        End Function

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, _
                                      ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, _
                                      ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, _
                                      ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            ' An enabled cell paints as a normal button; a disabled one is drawn by hand below.
            If mEnabled Then
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Exit Sub
            End If
            ' Only the parts the grid asked for are painted, checked flag by flag.
            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                Using b As New SolidBrush(cellStyle.BackColor)
                    graphics.FillRectangle(b, cellBounds)
                End Using
            End If
            If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If
            ' The button sits 2 pixels inside the cell; a cell too small for that gets only
            ' background and border.
            Dim rButton As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 4, cellBounds.Height - 4)
            If rButton.Width <= 0 OrElse rButton.Height <= 0 Then Exit Sub
            ButtonRenderer.DrawButton(graphics, rButton, PushButtonState.Disabled)
            ' Only string formatted values are drawn, in the system grey text colour.
            Dim sText As String = TryCast(formattedValue, String)
            If sText IsNot Nothing Then
                TextRenderer.DrawText(graphics, sText, cellStyle.Font, rButton, SystemColors.GrayText)
            End If
        End Sub
    End Class
#End Region

End Class
