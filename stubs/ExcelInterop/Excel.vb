' Stands in for Microsoft Excel and its interop assembly (Microsoft.Office.Interop.Excel), which
' cannot be had here. A plain workbook model: it keeps the sheets and cells written to it and
' saves a workbook as an XML spreadsheet (SpreadsheetML) that Excel opens and that Workbooks.Open
' reads back; other files it opens as tab-separated text. Formatting is accepted and not kept.
' Only the members the program calls.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum

    Public Enum Constants
        xlLeft = -4131
        xlCenter = -4108
        xlRight = -4152
        xlTop = -4160
        xlContinuous = 1
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
        xlPrevious = 2
    End Enum

    Public Enum XlLookAt
        xlWhole = 1
        xlPart = 2
    End Enum

    Public Enum XlSearchOrder
        xlByRows = 1
        xlByColumns = 2
    End Enum

    Public Enum XlFindLookIn
        xlFormulas = -4123
        xlValues = -4163
    End Enum

    Public Enum XlVAlign
        xlVAlignTop = -4160
    End Enum

    Public Enum XlDirection
        xlUp = -4162
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
    End Enum

    ''' <summary>The application: its open workbooks and window settings.</summary>
    Public Class _Application
        Private ReadOnly mWorkbooks As Workbooks
        Private ReadOnly mWindow As New Window
        Private ReadOnly mFunctions As New WorksheetFunction
        Friend Clipboard As Range
        Friend mActiveWorkbook As Workbook

        Public Sub New()
            mWorkbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                Return mActiveWorkbook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet() As Object
            Get
                If mActiveWorkbook Is Nothing Then Return Nothing
                Return mActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow() As Window
            Get
                Return mWindow
            End Get
        End Property

        Public ReadOnly Property WorksheetFunction() As WorksheetFunction
            Get
                Return mFunctions
            End Get
        End Property

        Public Property DisplayAlerts() As Boolean = True
        Public Property Visible() As Boolean
        Public Property IgnoreRemoteRequests() As Boolean
        Public Property ScreenUpdating() As Boolean = True
        Public Property Calculation() As XlCalculation = XlCalculation.xlCalculationAutomatic

        ''' <summary>No window: 0.</summary>
        Public ReadOnly Property Hwnd() As Integer
            Get
                Return 0
            End Get
        End Property

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Quit()
            For Each wb As Workbook In New List(Of Workbook)(mWorkbooks.List)
                wb.Close(False)
            Next
        End Sub
    End Class

    ''' <summary>What CreateObject("Excel.Application") makes.</summary>
    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Inherits _Application
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Window
        Public Property DisplayGridlines() As Boolean = True
        Public Property FreezePanes() As Boolean
        Public Property SplitRow() As Integer
        Public Property SplitColumn() As Integer
    End Class

    Public Class WorksheetFunction
        ''' <summary>Counts the values that are not empty, cell by cell for a range.</summary>
        Public Function CountA(ByVal ParamArray args() As Object) As Double
            Dim n As Double = 0
            For Each a As Object In args
                If TypeOf a Is Range Then
                    n += DirectCast(a, Range).FilledCells().Count
                ElseIf a IsNot Nothing AndAlso Not TypeOf a Is System.Reflection.Missing AndAlso CStr(a) <> "" Then
                    n += 1
                End If
            Next
            Return n
        End Function
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly mApp As _Application
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(ByVal app As _Application)
            mApp = app
        End Sub

        ''' <summary>A new workbook with three empty sheets, or a copy of the template file.</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim wb As Workbook
            If TypeOf Template Is String Then
                wb = Workbook.Load(mApp, CStr(Template))
                wb.SetFullName("")
            Else
                wb = New Workbook(mApp)
                For i As Integer = 1 To 3
                    wb.Sheets.Add(After:=If(i = 1, Nothing, wb.Sheets(i - 1)))
                Next
                DirectCast(wb.Sheets(1), _Worksheet).Activate()
            End If
            ' The number is the count of open workbooks plus one, so after a close a name can come
            ' back; Excel keeps counting up through the session, and names a workbook made from a
            ' template after the template file rather than "Book".
            wb.SetName("Book" & (List.Count + 1))
            List.Add(wb)
            wb.Activate()
            Return wb
        End Function

        ''' <summary>Opens a workbook this stand-in saved (an XML spreadsheet).</summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal Origin As Object = Nothing, Optional ByVal Delimiter As Object = Nothing, Optional ByVal Editable As Object = Nothing, Optional ByVal Notify As Object = Nothing, Optional ByVal Converter As Object = Nothing, Optional ByVal AddToMru As Object = Nothing, Optional ByVal Local As Object = Nothing, Optional ByVal CorruptLoad As Object = Nothing) As Workbook
            ' Every argument after Filename is ignored here, so ReadOnly, Password, Delimiter and
            ' the rest change nothing, while Excel applies them when it opens the file.
            Dim wb As Workbook = Workbook.Load(mApp, Filename)
            List.Add(wb)
            wb.Activate()
            Return wb
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                ' A name that no open workbook has gives Nothing in this stub, unlike Excel, which
                ' raises an error.
                If TypeOf Index Is String Then Return List.Find(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Sub Close()
            For Each wb As Workbook In New List(Of Workbook)(List)
                wb.Close(False)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly mApp As _Application
        Private ReadOnly mSheets As Sheets
        Private mName As String = ""
        Private mFullName As String = ""
        Private mStyles As New Styles
        Friend ActiveSheet As _Worksheet

        Friend Sub New(ByVal app As _Application)
            mApp = app
            mSheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Application() As _Application
            Get
                Return mApp
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return mSheets
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return mSheets
            End Get
        End Property

        Public ReadOnly Property Styles() As Styles
            Get
                Return mStyles
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return If(mFullName = "", mName, mFullName)
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                If mFullName = "" Then Return ""
                Return IO.Path.GetDirectoryName(mFullName)
            End Get
        End Property

        Public Property Saved() As Boolean
        Public Property ProtectStructure() As Boolean

        Friend Sub SetName(ByVal value As String)
            mName = value
        End Sub

        Friend Sub SetFullName(ByVal value As String)
            mFullName = value
            If value <> "" Then mName = IO.Path.GetFileName(value)
        End Sub

        Public Sub Activate()
            mApp.mActiveWorkbook = Me
        End Sub

        Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal [Structure] As Object = Nothing, Optional ByVal Windows As Object = Nothing)
            ProtectStructure = True
        End Sub

        Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
            ' The password is not kept, so this clears the flag whatever password it is given,
            ' where Excel rejects a wrong one.
            ProtectStructure = False
        End Sub

        ''' <summary>Writes the workbook to its file (the current folder for a new one).</summary>
        Public Sub Save()
            ' A workbook that was never saved goes to the current folder under its name plus .xml,
            ' where Excel uses its own default folder and format.
            If mFullName = "" Then SetFullName(IO.Path.GetFullPath(mName & ".xml"))
            WriteFile(mFullName)
            Saved = True
        End Sub

        Public Sub SaveAs(Optional ByVal Filename As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing, Optional ByVal CreateBackup As Object = Nothing, Optional ByVal AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ByVal ConflictResolution As Object = Nothing, Optional ByVal AddToMru As Object = Nothing, Optional ByVal TextCodepage As Object = Nothing, Optional ByVal TextVisualLayout As Object = Nothing, Optional ByVal Local As Object = Nothing)
            ' FileFormat and the other options are ignored, so the file is always an XML
            ' spreadsheet whatever the extension, where Excel writes the format asked for.
            If TypeOf Filename Is String Then SetFullName(IO.Path.GetFullPath(CStr(Filename)))
            Save()
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
            If TypeOf Filename Is String Then SetFullName(IO.Path.GetFullPath(CStr(Filename)))
            ' With SaveChanges left out the workbook is closed without saving, where Excel, with
            ' alerts on, asks the user about unsaved changes.
            If TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then Save()
            mApp.Workbooks.List.Remove(Me)
            If mApp.mActiveWorkbook Is Me Then mApp.mActiveWorkbook = If(mApp.Workbooks.List.Count > 0, mApp.Workbooks.List(0), Nothing)
        End Sub

        Private Sub WriteFile(ByVal file As String)
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Using w As XmlWriter = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True})
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                For Each ws As _Worksheet In mSheets.List
                    w.WriteStartElement("Worksheet", ss)
                    w.WriteAttributeString("Name", ss, ws.Name)
                    w.WriteStartElement("Table", ss)
                    Dim row As Integer = 0
                    For Each key As Long In ws.SortedKeys()
                        Dim r As Integer = CInt(key \ _Worksheet.MaxColumns) + 1
                        Dim c As Integer = CInt(key Mod _Worksheet.MaxColumns) + 1
                        If r <> row Then
                            If row <> 0 Then w.WriteEndElement()
                            w.WriteStartElement("Row", ss)
                            w.WriteAttributeString("Index", ss, CStr(r))
                            row = r
                        End If
                        Dim v As Object = ws.Cell(r, c)
                        w.WriteStartElement("Cell", ss)
                        w.WriteAttributeString("Index", ss, CStr(c))
                        w.WriteStartElement("Data", ss)
                        If TypeOf v Is Boolean Then
                            w.WriteAttributeString("Type", ss, "Boolean")
                            w.WriteString(If(CBool(v), "1", "0"))
                        ElseIf TypeOf v Is Date Then
                            w.WriteAttributeString("Type", ss, "DateTime")
                            w.WriteString(CDate(v).ToString("yyyy-MM-ddTHH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture))
                        ElseIf TypeOf v Is String OrElse TypeOf v Is Char Then
                            w.WriteAttributeString("Type", ss, "String")
                            w.WriteString(CStr(v))
                        Else
                            w.WriteAttributeString("Type", ss, "Number")
                            w.WriteString(Convert.ToDouble(v).ToString("R", Globalization.CultureInfo.InvariantCulture))
                        End If
                        w.WriteEndElement()
                        w.WriteEndElement()
                    Next
                    If row <> 0 Then w.WriteEndElement()
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End Using
        End Sub

        Friend Shared Function Load(ByVal app As _Application, ByVal file As String) As Workbook
            If Not IO.File.Exists(file) Then Throw New FileNotFoundException("'" & file & "' could not be found.", file)
            Dim doc As New XmlDocument
            Try
                doc.Load(file)
            Catch ex As XmlException
                Return LoadText(app, file)
            End Try
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
            Dim wb As New Workbook(app)
            wb.SetFullName(IO.Path.GetFullPath(file))
            For Each wsNode As XmlElement In doc.SelectNodes("/ss:Workbook/ss:Worksheet", ns)
                Dim ws As _Worksheet = DirectCast(wb.Sheets.Add(After:=If(wb.Sheets.Count = 0, Nothing, wb.Sheets(wb.Sheets.Count))), _Worksheet)
                ws.Name = wsNode.GetAttribute("Name", "urn:schemas-microsoft-com:office:spreadsheet")
                Dim r As Integer = 0
                For Each rowNode As XmlElement In wsNode.SelectNodes("ss:Table/ss:Row", ns)
                    r = If(rowNode.HasAttribute("ss:Index"), CInt(rowNode.GetAttribute("ss:Index")), r + 1)
                    Dim c As Integer = 0
                    For Each cellNode As XmlElement In rowNode.SelectNodes("ss:Cell", ns)
                        c = If(cellNode.HasAttribute("ss:Index"), CInt(cellNode.GetAttribute("ss:Index")), c + 1)
                        Dim data As XmlElement = DirectCast(cellNode.SelectSingleNode("ss:Data", ns), XmlElement)
                        If data Is Nothing Then Continue For
                        Dim text As String = data.InnerText
                        Select Case data.GetAttribute("ss:Type")
                            Case "Number"
                                ws.Cell(r, c) = Double.Parse(text, Globalization.CultureInfo.InvariantCulture)
                            Case "Boolean"
                                ws.Cell(r, c) = (text = "1")
                            Case "DateTime"
                                ws.Cell(r, c) = Date.Parse(text, Globalization.CultureInfo.InvariantCulture)
                            Case Else
                                ws.Cell(r, c) = text
                        End Select
                    Next
                Next
            Next
            Return wb
        End Function

        ''' <summary>
        ''' A file that is not an XML spreadsheet (such as a report exported as text) is read as
        ''' one sheet, a row per line and a cell per tab-separated field.
        ''' </summary>
        Private Shared Function LoadText(ByVal app As _Application, ByVal file As String) As Workbook
            Dim wb As New Workbook(app)
            wb.SetFullName(IO.Path.GetFullPath(file))
            Dim ws As _Worksheet = DirectCast(wb.Sheets.Add(), _Worksheet)
            Dim lines() As String = IO.File.ReadAllLines(file)
            For r As Integer = 0 To lines.Length - 1
                Dim fields() As String = lines(r).Split(ControlChars.Tab)
                For c As Integer = 0 To fields.Length - 1
                    Dim number As Double
                    If Double.TryParse(fields(c), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number) Then
                        ws.Cell(r + 1, c + 1) = number
                    Else
                        ws.Cell(r + 1, c + 1) = fields(c)
                    End If
                Next
            Next
            Return wb
        End Function
    End Class

    Public Class Styles
        Private ReadOnly mList As New List(Of Style) From {New Style With {.Name = "Normal"}}

        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Style
            Get
                If TypeOf Index Is String Then Return mList.Find(Function(s) s.Name = CStr(Index))
                Return mList(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Style
        Public Property Name() As String
        Public Property IncludeFont() As Boolean = True
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly mBook As Workbook
        Friend ReadOnly List As New List(Of _Worksheet)

        Friend Sub New(ByVal book As Workbook)
            mBook = book
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based position or by its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Dim ws As _Worksheet = List.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If ws Is Nothing Then Throw New ArgumentException("No sheet named '" & CStr(Index) & "'.")
                    Return ws
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A new empty sheet before Before, after After, or before the active sheet.</summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Type As Object = Nothing) As Object
            ' Count and Type are ignored, so each call adds exactly one worksheet, where Excel
            ' adds Count sheets of the given type.
            Dim ws As New WorksheetClass(mBook)
            Dim n As Integer = 1
            While List.Exists(Function(s) String.Equals(s.Name, "Sheet" & n, StringComparison.OrdinalIgnoreCase))
                n += 1
            End While
            ws.Name = "Sheet" & n
            Insert(ws, Before, After)
            ws.Activate()
            Return ws
        End Function

        Friend Sub Insert(ByVal ws As _Worksheet, ByVal Before As Object, ByVal After As Object)
            If TypeOf Before Is _Worksheet Then
                List.Insert(List.IndexOf(DirectCast(Before, _Worksheet)), ws)
            ElseIf TypeOf After Is _Worksheet Then
                List.Insert(List.IndexOf(DirectCast(After, _Worksheet)) + 1, ws)
            ElseIf mBook.ActiveSheet IsNot Nothing AndAlso List.Contains(mBook.ActiveSheet) Then
                List.Insert(List.IndexOf(mBook.ActiveSheet), ws)
            Else
                List.Add(ws)
            End If
        End Sub

        Public Sub [Select](Optional ByVal Replace As Object = Nothing)
            ' Only the first sheet is activated, where Excel selects all the sheets of the
            ' collection as a group.
            If List.Count > 0 Then List(0).Activate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of _Worksheet)(List).GetEnumerator()
        End Function
    End Class

    Public Class Tab
        Public Property ColorIndex() As Object
        Public Property Color() As Object
    End Class

    ''' <summary>A worksheet: its name and the values of its cells.</summary>
    Public Class _Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private ReadOnly mBook As Workbook
        Private ReadOnly mCells As New Dictionary(Of Long, Object)
        Private ReadOnly mTab As New Tab
        Friend Selection As Excel.Range

        Friend Sub New(ByVal book As Workbook)
            mBook = book
        End Sub

        Public Property Name() As String
        Public Property Visible() As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Public ReadOnly Property Parent() As Workbook
            Get
                Return mBook
            End Get
        End Property

        Public ReadOnly Property Application() As _Application
            Get
                Return mBook.Application
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return mBook.Sheets.List.IndexOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property Tab() As Tab
            Get
                Return mTab
            End Get
        End Property

        Public ReadOnly Property Cells() As Excel.Range
            Get
                Return New Excel.Range(Me, 1, 1, MaxRows, MaxColumns, Excel.Range.Kind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows() As Excel.Range
            Get
                Return New Excel.Range(Me, 1, 1, MaxRows, MaxColumns, Excel.Range.Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns() As Excel.Range
            Get
                Return New Excel.Range(Me, 1, 1, MaxRows, MaxColumns, Excel.Range.Kind.Columns)
            End Get
        End Property

        Public ReadOnly Property UsedRange() As Excel.Range
            Get
                If mCells.Count = 0 Then Return New Excel.Range(Me, 1, 1, 1, 1, Excel.Range.Kind.Cells)
                Dim r1 As Integer = MaxRows, c1 As Integer = MaxColumns, r2 As Integer = 1, c2 As Integer = 1
                For Each key As Long In mCells.Keys
                    Dim r As Integer = CInt(key \ MaxColumns) + 1, c As Integer = CInt(key Mod MaxColumns) + 1
                    r1 = Math.Min(r1, r) : r2 = Math.Max(r2, r) : c1 = Math.Min(c1, c) : c2 = Math.Max(c2, c)
                Next
                Return New Excel.Range(Me, r1, c1, r2, c2, Excel.Range.Kind.Cells)
            End Get
        End Property

        ''' <summary>Range("A1"), Range("A1:C5"), Range("A:C"), Range("2:4") or Range(cell, cell).</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Excel.Range
            Get
                Dim a As Excel.Range = If(TypeOf Cell1 Is Excel.Range, DirectCast(Cell1, Excel.Range), Excel.Range.Parse(Me, CStr(Cell1)))
                If Cell2 Is Nothing OrElse TypeOf Cell2 Is System.Reflection.Missing Then Return a
                Dim b As Excel.Range = If(TypeOf Cell2 Is Excel.Range, DirectCast(Cell2, Excel.Range), Excel.Range.Parse(Me, CStr(Cell2)))
                Return New Excel.Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2), Excel.Range.Kind.Cells)
            End Get
        End Property

        Friend Property Cell(ByVal r As Integer, ByVal c As Integer) As Object
            Get
                Dim v As Object = Nothing
                mCells.TryGetValue(Key(r, c), v)
                Return v
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    mCells.Remove(Key(r, c))
                Else
                    mCells(Key(r, c)) = value
                End If
            End Set
        End Property

        Friend Shared Function Key(ByVal r As Integer, ByVal c As Integer) As Long
            Return CLng(r - 1) * MaxColumns + (c - 1)
        End Function

        Friend Function SortedKeys() As List(Of Long)
            Dim keys As New List(Of Long)(mCells.Keys)
            keys.Sort()
            Return keys
        End Function

        ''' <summary>
        ''' dRow rows inserted at r1 (dRow above 0) or rows r1..r2 removed (dRow below 0) within
        ''' columns c1..c2; the same for columns with dCol within rows r1..r2. Cells moved off the
        ''' sheet are dropped.
        ''' </summary>
        Friend Sub Shift(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal dRow As Integer, ByVal dCol As Integer)
            Dim moved As New Dictionary(Of Long, Object)
            For Each kv As KeyValuePair(Of Long, Object) In mCells
                Dim r As Integer = CInt(kv.Key \ MaxColumns) + 1, c As Integer = CInt(kv.Key Mod MaxColumns) + 1
                If dRow <> 0 AndAlso c >= c1 AndAlso c <= c2 Then
                    If dRow < 0 AndAlso r >= r1 AndAlso r <= r2 Then Continue For
                    If r >= If(dRow > 0, r1, r2 + 1) Then r += dRow
                ElseIf dCol <> 0 AndAlso r >= r1 AndAlso r <= r2 Then
                    If dCol < 0 AndAlso c >= c1 AndAlso c <= c2 Then Continue For
                    If c >= If(dCol > 0, c1, c2 + 1) Then c += dCol
                End If
                If r > MaxRows OrElse c > MaxColumns Then Continue For
                moved(Key(r, c)) = kv.Value
            Next
            mCells.Clear()
            For Each kv As KeyValuePair(Of Long, Object) In moved
                mCells(kv.Key) = kv.Value
            Next
        End Sub

        Friend Function FilledIn(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As List(Of Long)
            Dim keys As New List(Of Long)
            For Each key As Long In SortedKeys()
                Dim r As Integer = CInt(key \ MaxColumns) + 1, c As Integer = CInt(key Mod MaxColumns) + 1
                If r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2 Then keys.Add(key)
            Next
            Return keys
        End Function

        Public Function [Select](Optional ByVal Replace As Object = Nothing) As Object
            Activate()
            Return True
        End Function

        Public Sub Activate()
            mBook.ActiveSheet = Me
            mBook.Activate()
        End Sub

        Public Sub Delete()
            ' Removing the only sheet is allowed here and leaves the workbook with none, where
            ' Excel raises an error, and with alerts on Excel first asks the user to confirm.
            mBook.Sheets.List.Remove(Me)
            If mBook.ActiveSheet Is Me Then mBook.ActiveSheet = If(mBook.Sheets.List.Count > 0, mBook.Sheets.List(0), Nothing)
        End Sub

        ''' <summary>Copies the sheet before Before or after After, or into a new workbook.</summary>
        Public Sub Copy(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            Dim target As Workbook
            If TypeOf Before Is _Worksheet Then
                target = DirectCast(Before, _Worksheet).Parent
            ElseIf TypeOf After Is _Worksheet Then
                target = DirectCast(After, _Worksheet).Parent
            Else
                target = New Workbook(Application)
                target.SetName("Book" & (Application.Workbooks.List.Count + 1))
                Application.Workbooks.List.Add(target)
            End If
            Dim ws As New WorksheetClass(target)
            Dim n As Integer = 1
            ws.Name = Name
            While target.Sheets.List.Exists(Function(s) String.Equals(s.Name, ws.Name, StringComparison.OrdinalIgnoreCase))
                n += 1
                ws.Name = Name & " (" & n & ")"
            End While
            For Each kv As KeyValuePair(Of Long, Object) In mCells
                ws.mCells(kv.Key) = kv.Value
            Next
            target.Sheets.Insert(ws, Before, After)
            ws.Activate()
        End Sub

        Public Sub Move(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            ' With neither Before nor After the sheet goes back in before the active sheet of the
            ' same workbook, where Excel moves it into a new workbook.
            mBook.Sheets.List.Remove(Me)
            mBook.Sheets.Insert(Me, Before, After)
        End Sub

        ''' <summary>Pastes the last copied range at Destination or at the selection.</summary>
        Public Sub Paste(Optional ByVal Destination As Object = Nothing, Optional ByVal Link As Object = Nothing)
            Dim source As Excel.Range = Application.Clipboard
            Dim target As Excel.Range = If(TypeOf Destination Is Excel.Range, DirectCast(Destination, Excel.Range), Selection)
            ' With nothing copied or no selection this returns quietly, where Excel raises an
            ' error.
            If source Is Nothing OrElse target Is Nothing Then Return
            source.CopyTo(target)
        End Sub

        ''' <summary>
        ''' Protect and Unprotect do nothing here, so every cell still takes writes, where Excel
        ''' rejects edits to locked cells of a protected sheet.
        ''' </summary>
        Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = Nothing, Optional ByVal Contents As Object = Nothing, Optional ByVal Scenarios As Object = Nothing, Optional ByVal UserInterfaceOnly As Object = Nothing)
        End Sub

        Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Inherits _Worksheet

        ''' <summary>A sheet of a workbook of its own, until the variable is given one of a workbook.</summary>
        Public Sub New()
            MyBase.New(New Workbook(New Application))
        End Sub

        Friend Sub New(ByVal book As Workbook)
            MyBase.New(book)
        End Sub
    End Class

    Public Class WorksheetClass
        Inherits Worksheet

        ''' <summary>A sheet of a workbook of its own, as Worksheet's New() gives.</summary>
        Public Sub New()
        End Sub

        Friend Sub New(ByVal book As Workbook)
            MyBase.New(book)
        End Sub
    End Class

    Public Class Font
        Public Property Bold() As Object
        Public Property Italic() As Object
        Public Property Size() As Object
        Public Property Name() As Object
        Public Property Color() As Object
        Public Property ColorIndex() As Object
        Public Property Underline() As Object
    End Class

    Public Class Interior
        Public Property Color() As Object
        Public Property ColorIndex() As Object
        Public Property Pattern() As Object
    End Class

    Public Class Border
        Public Property LineStyle() As Object
        Public Property Weight() As Object
        Public Property ColorIndex() As Object
    End Class

    Public Class Borders
        Private ReadOnly mItems As New Dictionary(Of Integer, Border)
        Public Property LineStyle() As Object
        Public Property Weight() As Object

        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                If Not mItems.ContainsKey(Index) Then mItems(Index) = New Border
                Return mItems(Index)
            End Get
        End Property
    End Class

    Public Class Hyperlinks
        Public Sub Delete()
        End Sub
    End Class

    ''' <summary>A block of cells of a worksheet, from (R1, C1) to (R2, C2).</summary>
    Public Class Range
        Implements IEnumerable

        Friend Enum Kind
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly mSheet As _Worksheet
        Private ReadOnly mKind As Kind
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Private mFont As Font
        Private mInterior As Interior
        Private mBorders As Borders

        Friend Sub New(ByVal sheet As _Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal kind As Kind)
            mSheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
            mKind = kind
        End Sub

        Friend Shared Function Parse(ByVal sheet As _Worksheet, ByVal address As String) As Range
            Dim parts() As String = address.Replace("$", "").ToUpperInvariant().Split(":"c)
            Dim a() As Integer = ParseCell(parts(0)), b() As Integer = ParseCell(parts(parts.Length - 1))
            Dim r1 As Integer = a(0), c1 As Integer = a(1), r2 As Integer = b(0), c2 As Integer = b(1)
            If r1 = 0 Then r1 = 1 : r2 = _Worksheet.MaxRows
            If c1 = 0 Then c1 = 1 : c2 = _Worksheet.MaxColumns
            Return New Range(sheet, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2), Kind.Cells)
        End Function

        ''' <summary>"B3" gives {3, 2}; a part left out ("B" or "3") is 0.</summary>
        Private Shared Function ParseCell(ByVal text As String) As Integer()
            Dim c As Integer = 0, i As Integer = 0
            While i < text.Length AndAlso Char.IsLetter(text(i))
                c = c * 26 + (AscW(text(i)) - AscW("A"c) + 1)
                i += 1
            End While
            Dim r As Integer = If(i < text.Length, Integer.Parse(text.Substring(i)), 0)
            If c = 0 AndAlso r = 0 Then Throw New ArgumentException("Invalid range '" & text & "'.")
            Return New Integer() {r, c}
        End Function

        Private Function Sub_(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal kind As Kind = Kind.Cells) As Range
            Return New Range(mSheet, r1, c1, r2, c2, kind)
        End Function

        Private ReadOnly Property IsCell() As Boolean
            Get
                Return R1 = R2 AndAlso C1 = C2
            End Get
        End Property

        ''' <summary>Cells(row, column) relative to this range; Rows(i), Columns(i), Columns("B:C").</summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                If ColumnIndex IsNot Nothing AndAlso Not TypeOf ColumnIndex Is System.Reflection.Missing Then
                    Return Sub_(R1 + CInt(RowIndex) - 1, C1 + ColumnLetters(ColumnIndex) - 1, R1 + CInt(RowIndex) - 1, C1 + ColumnLetters(ColumnIndex) - 1)
                End If
                If TypeOf RowIndex Is String Then
                    Dim part As Range = Parse(mSheet, CStr(RowIndex))
                    If mKind = Kind.Rows Then Return Sub_(part.R1, C1, part.R2, C2, Kind.Rows)
                    Return Sub_(R1, part.C1, R2, part.C2, Kind.Columns)
                End If
                Dim i As Integer = CInt(RowIndex)
                Select Case mKind
                    Case Kind.Rows
                        Return Sub_(R1 + i - 1, C1, R1 + i - 1, C2, Kind.Rows)
                    Case Kind.Columns
                        Return Sub_(R1, C1 + i - 1, R2, C1 + i - 1, Kind.Columns)
                    Case Else
                        Dim width As Integer = C2 - C1 + 1
                        Return Sub_(R1 + (i - 1) \ width, C1 + (i - 1) Mod width, R1 + (i - 1) \ width, C1 + (i - 1) Mod width)
                End Select
            End Get
            Set(ByVal value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Private Shared Function ColumnLetters(ByVal column As Object) As Integer
            If TypeOf column Is String AndAlso Not IsNumeric(column) Then Return ParseCell(CStr(column))(1)
            Return CInt(column)
        End Function

        ''' <summary>The value of a single cell; a 1-based array for a block; set with a value for every cell or with an array.</summary>
        Public Property Value() As Object
            Get
                If IsCell Then Return mSheet.Cell(R1, C1)
                Dim rows As Integer = R2 - R1 + 1, cols As Integer = C2 - C1 + 1
                Dim a As Array = Array.CreateInstance(GetType(Object), New Integer() {rows, cols}, New Integer() {1, 1})
                For Each key As Long In mSheet.FilledIn(R1, C1, R2, C2)
                    Dim r As Integer = CInt(key \ _Worksheet.MaxColumns) + 1, c As Integer = CInt(key Mod _Worksheet.MaxColumns) + 1
                    a.SetValue(mSheet.Cell(r, c), r - R1 + 1, c - C1 + 1)
                Next
                Return a
            End Get
            Set(ByVal value As Object)
                ' Only a two-dimensional array is spread over cells, and all of it is written from
                ' the top-left cell even past the range's edge; Excel writes only the cells of the
                ' range and spreads a one-dimensional array along a row, where here such an array
                ' is stored whole in every cell.
                If TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 2 Then
                    Dim a As Array = DirectCast(value, Array)
                    For i As Integer = 0 To a.GetLength(0) - 1
                        For j As Integer = 0 To a.GetLength(1) - 1
                            mSheet.Cell(R1 + i, C1 + j) = a.GetValue(a.GetLowerBound(0) + i, a.GetLowerBound(1) + j)
                        Next
                    Next
                ElseIf value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    ClearContents()
                Else
                    For r As Integer = R1 To R2
                        For c As Integer = C1 To C2
                            mSheet.Cell(r, c) = value
                        Next
                    Next
                End If
            End Set
        End Property

        Public Property Value2() As Object
            Get
                ' Gives the same as Value, where Excel's Value2 gives dates and currency values as
                ' Double.
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        ''' <summary>Kept as the cell's content; the stand-in does not calculate.</summary>
        Public Property Formula() As Object
            Get
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property Text() As Object
            Get
                ' Excel gives the text as shown through the number format, and Null for a block
                ' whose cells differ; here it is always the top-left value's ToString, or "" when
                ' that cell is empty.
                Dim v As Object = mSheet.Cell(R1, C1)
                Return If(v Is Nothing, "", v.ToString())
            End Get
        End Property

        Public Property NumberFormat() As Object
        Public Property HorizontalAlignment() As Object
        Public Property VerticalAlignment() As Object
        Public Property WrapText() As Object
        Public Property ColumnWidth() As Object
        Public Property RowHeight() As Object
        Public Property Locked() As Object
        Public Property Hidden() As Object
        Public Property MergeCells() As Object

        ''' <summary>A cell note; accepted and not kept, like formatting.</summary>
        Public Function AddComment(Optional ByVal Text As Object = Nothing) As Object
            ' Excel returns the new Comment object; this stub returns Nothing.
            Return Nothing
        End Function

        Public ReadOnly Property Font() As Font
            Get
                If mFont Is Nothing Then mFont = New Font
                Return mFont
            End Get
        End Property

        Public ReadOnly Property Interior() As Interior
            Get
                If mInterior Is Nothing Then mInterior = New Interior
                Return mInterior
            End Get
        End Property

        Public ReadOnly Property Borders() As Borders
            Get
                If mBorders Is Nothing Then mBorders = New Borders
                Return mBorders
            End Get
        End Property

        Public ReadOnly Property Hyperlinks() As Hyperlinks
            Get
                ' A fresh object whose Delete does nothing, where Excel removes the range's
                ' hyperlinks.
                Return New Hyperlinks
            End Get
        End Property

        Public ReadOnly Property Worksheet() As _Worksheet
            Get
                Return mSheet
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Select Case mKind
                    Case Kind.Rows : Return R2 - R1 + 1
                    Case Kind.Columns : Return C2 - C1 + 1
                    ' A cell count too big for Integer is capped at Integer.MaxValue here, where
                    ' Excel raises an overflow error for such a range.
                    Case Else : Return CInt(Math.Min(Integer.MaxValue, CLng(R2 - R1 + 1) * (C2 - C1 + 1)))
                End Select
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return Sub_(R1, C1, R2, C2)
            End Get
        End Property

        Public ReadOnly Property Rows() As Range
            Get
                Return Sub_(R1, C1, R2, C2, Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns() As Range
            Get
                Return Sub_(R1, C1, R2, C2, Kind.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireRow() As Range
            Get
                Return Sub_(R1, 1, R2, _Worksheet.MaxColumns, Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn() As Range
            Get
                Return Sub_(1, C1, _Worksheet.MaxRows, C2, Kind.Columns)
            End Get
        End Property

        ''' <summary>Inserts blank cells here: whole rows and columns move the rest of the sheet, a block moves the cells below it down.</summary>
        Public Function Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing) As Object
            ' Shift and CopyOrigin are ignored: a block always moves the cells below it down and
            ' cells pushed past the last row are dropped, where Excel honours xlShiftToRight and
            ' refuses an insert that would push filled cells off the sheet.
            If C1 = 1 AndAlso C2 = _Worksheet.MaxColumns OrElse R1 <> 1 OrElse R2 <> _Worksheet.MaxRows Then
                mSheet.Shift(R1, C1, R2, C2, R2 - R1 + 1, 0)
            Else
                mSheet.Shift(R1, C1, R2, C2, 0, C2 - C1 + 1)
            End If
            Return True
        End Function

        ''' <summary>Deletes these cells and moves the cells below (or, for whole columns, to the right) into their place.</summary>
        Public Function Delete(Optional ByVal Shift As Object = Nothing) As Object
            ' Shift is ignored, so a block always pulls up the cells below it, where Excel pulls
            ' cells in from the right when given xlShiftToLeft.
            If C1 = 1 AndAlso C2 = _Worksheet.MaxColumns OrElse R1 <> 1 OrElse R2 <> _Worksheet.MaxRows Then
                mSheet.Shift(R1, C1, R2, C2, -(R2 - R1 + 1), 0)
            Else
                mSheet.Shift(R1, C1, R2, C2, 0, -(C2 - C1 + 1))
            End If
            Return True
        End Function

        Public Function Clear() As Object
            Return ClearContents()
        End Function

        Public Function ClearContents() As Object
            For Each key As Long In mSheet.FilledIn(R1, C1, R2, C2)
                mSheet.Cell(CInt(key \ _Worksheet.MaxColumns) + 1, CInt(key Mod _Worksheet.MaxColumns) + 1) = Nothing
            Next
            Return True
        End Function

        Public Function [Select]() As Object
            mSheet.Selection = Me
            Return True
        End Function

        Public Function Activate() As Object
            mSheet.Activate()
            mSheet.Selection = Me
            Return True
        End Function

        Public Function AutoFit() As Object
            Return True
        End Function

        Public Function Merge(Optional ByVal Across As Object = Nothing) As Object
            MergeCells = True
            Return True
        End Function

        Public Function UnMerge() As Object
            MergeCells = False
            Return True
        End Function

        ''' <summary>Copies the values to Destination, or keeps them for Worksheet.Paste.</summary>
        Public Function Copy(Optional ByVal Destination As Object = Nothing) As Object
            If TypeOf Destination Is Range Then
                CopyTo(DirectCast(Destination, Range))
            Else
                mSheet.Application.Clipboard = Me
            End If
            Return True
        End Function

        Friend Sub CopyTo(ByVal target As Range)
            Dim values As New Dictionary(Of Long, Object)
            For Each key As Long In mSheet.FilledIn(R1, C1, R2, C2)
                values(key) = mSheet.Cell(CInt(key \ _Worksheet.MaxColumns) + 1, CInt(key Mod _Worksheet.MaxColumns) + 1)
            Next
            ' Only filled source cells are written, so a blank cell of the source leaves the
            ' target's old value in place, where Excel's copy overwrites it with a blank.
            For Each kv As KeyValuePair(Of Long, Object) In values
                Dim r As Integer = CInt(kv.Key \ _Worksheet.MaxColumns) + 1, c As Integer = CInt(kv.Key Mod _Worksheet.MaxColumns) + 1
                target.mSheet.Cell(target.R1 + r - R1, target.C1 + c - C1) = kv.Value
            Next
        End Sub

        ''' <summary>The cell Ctrl+arrow reaches from the top-left cell: the end of a filled run, the next filled cell, or the edge.</summary>
        Public Function [End](ByVal Direction As XlDirection) As Range
            Dim vertical As Boolean = Direction = XlDirection.xlUp OrElse Direction = XlDirection.xlDown
            Dim forward As Boolean = Direction = XlDirection.xlDown OrElse Direction = XlDirection.xlToRight
            Dim pos As Integer = If(vertical, R1, C1)
            Dim last As Integer = If(vertical, _Worksheet.MaxRows, _Worksheet.MaxColumns)
            Dim filled As New HashSet(Of Integer)
            For Each key As Long In If(vertical, mSheet.FilledIn(1, C1, _Worksheet.MaxRows, C1), mSheet.FilledIn(R1, 1, R1, _Worksheet.MaxColumns))
                filled.Add(If(vertical, CInt(key \ _Worksheet.MaxColumns) + 1, CInt(key Mod _Worksheet.MaxColumns) + 1))
            Next
            Dim stepBy As Integer = If(forward, 1, -1)
            Dim p As Integer = pos
            If filled.Contains(p) AndAlso filled.Contains(p + stepBy) Then
                While filled.Contains(p + stepBy)
                    p += stepBy
                End While
            Else
                Dim candidates As New List(Of Integer)(filled)
                candidates = candidates.FindAll(Function(x) If(forward, x > pos, x < pos))
                If candidates.Count = 0 Then
                    p = If(forward, last, 1)
                Else
                    p = If(forward, candidates.Min(), candidates.Max())
                End If
            End If
            Return If(vertical, Sub_(p, C1, p, C1), Sub_(R1, p, R1, p))
        End Function

        ''' <summary>The first cell (after After, in the order and direction given) whose text holds What, or Nothing.</summary>
        Public Function Find(ByVal What As Object, Optional ByVal After As Object = Nothing, Optional ByVal LookIn As Object = Nothing, Optional ByVal LookAt As Object = Nothing, Optional ByVal SearchOrder As Object = Nothing, Optional ByVal SearchDirection As XlSearchDirection = XlSearchDirection.xlNext, Optional ByVal MatchCase As Object = Nothing, Optional ByVal MatchByte As Object = Nothing, Optional ByVal SearchFormat As Object = Nothing) As Range
            Dim keys As List(Of Long) = mSheet.FilledIn(R1, C1, R2, C2)
            If TypeOf SearchOrder Is XlSearchOrder AndAlso CType(SearchOrder, XlSearchOrder) = XlSearchOrder.xlByColumns OrElse TypeOf SearchOrder Is Integer AndAlso CInt(SearchOrder) = XlSearchOrder.xlByColumns Then
                keys.Sort(Function(a, b) ((a Mod _Worksheet.MaxColumns) * _Worksheet.MaxRows + a \ _Worksheet.MaxColumns).CompareTo((b Mod _Worksheet.MaxColumns) * _Worksheet.MaxRows + b \ _Worksheet.MaxColumns))
            End If
            If SearchDirection = XlSearchDirection.xlPrevious Then keys.Reverse()
            ' With no After the search starts at the first cell, where Excel starts after the
            ' top-left cell and so checks that cell last.
            If TypeOf After Is Range Then
                Dim start As Integer = keys.IndexOf(_Worksheet.Key(DirectCast(After, Range).R1, DirectCast(After, Range).C1))
                If start >= 0 Then keys = keys.GetRange(start + 1, keys.Count - start - 1).Concat(keys.GetRange(0, start + 1)).ToList()
            End If
            ' LookAt and MatchCase fall back to part match and ignored case on every call, where
            ' Excel keeps the settings last used by Find or its Find dialog.
            Dim whole As Boolean = LookAt IsNot Nothing AndAlso Not TypeOf LookAt Is System.Reflection.Missing AndAlso CInt(LookAt) = XlLookAt.xlWhole
            Dim comparison As StringComparison = If(MatchCase IsNot Nothing AndAlso TypeOf MatchCase Is Boolean AndAlso CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim sought As String = CStr(What)
            For Each key As Long In keys
                Dim r As Integer = CInt(key \ _Worksheet.MaxColumns) + 1, c As Integer = CInt(key Mod _Worksheet.MaxColumns) + 1
                Dim text As String = mSheet.Cell(r, c).ToString()
                If If(whole, String.Equals(text, sought, comparison), text.IndexOf(sought, comparison) >= 0) Then Return Sub_(r, c, r, c)
            Next
            Return Nothing
        End Function

        Friend Function FilledCells() As List(Of Long)
            Return mSheet.FilledIn(R1, C1, R2, C2)
        End Function

        ''' <summary>Each cell of the range, as far as the sheet has values.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' A range from Rows or Columns is still walked cell by cell here, where Excel's For
            ' Each over Rows or Columns gives one range per row or column.
            Dim used As Range = mSheet.UsedRange
            Dim list As New List(Of Range)
            For r As Integer = R1 To Math.Min(R2, used.R2)
                For c As Integer = C1 To Math.Min(C2, used.C2)
                    list.Add(Sub_(r, c, r, c))
                Next
            Next
            Return list.GetEnumerator()
        End Function
    End Class

End Namespace
