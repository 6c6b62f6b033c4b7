' Stand-in for the report viewer's report classes (Microsoft.Reporting.WinForms: Report, LocalReport,
' ReportDataSource, ReportParameter, ReportParameterInfo, Warning). No report definition is laid
' out: a report holds the data sources and parameters it is handed, and renders them as plain text.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Text

Namespace Microsoft.Reporting.WinForms

    ''' <summary>
    ''' A named data source of a report: a DataTable (or any list) of rows.
    ''' </summary>
    Public Class ReportDataSource
        Private mName As String
        Private mValue As Object

        Public Sub New(ByVal name As String, ByVal dataSourceValue As Object)
            mName = name
            mValue = dataSourceValue
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return mValue
            End Get
            Set(ByVal value As Object)
                mValue = value
            End Set
        End Property
    End Class

    Public Class ReportDataSourceCollection
        Inherits Collection(Of ReportDataSource)
    End Class

    ''' <summary>
    ''' A parameter value handed to a report.
    ''' </summary>
    Public Class ReportParameter
        Private mName As String
        Private mValues As New StringCollection

        Public Sub New(ByVal name As String, ByVal value As String)
            mName = name
            mValues.Add(value)
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public ReadOnly Property Values() As StringCollection
            Get
                Return mValues
            End Get
        End Property
    End Class

    Public Class ReportParameterCollection
        Inherits Collection(Of ReportParameter)
    End Class

    ''' <summary>
    ''' A report's parameter as the report gives it back.
    ''' </summary>
    Public Class ReportParameterInfo
        Private mName As String
        Private mValues As IList(Of String)

        Friend Sub New(ByVal name As String, ByVal values As IList(Of String))
            mName = name
            mValues = values
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Values() As IList(Of String)
            Get
                Return mValues
            End Get
        End Property
    End Class

    Public Class ReportParameterInfoCollection
        Inherits ReadOnlyCollection(Of ReportParameterInfo)

        Friend Sub New(ByVal list As IList(Of ReportParameterInfo))
            MyBase.New(list)
        End Sub
    End Class

    ''' <summary>
    ''' A remark of a rendering. Rendering as plain text gives none.
    ''' </summary>
    Public Class Warning
    End Class

    Public MustInherit Class Report
        Private mParameters As New List(Of ReportParameter)

        Public Sub SetParameters(ByVal parameters As IEnumerable(Of ReportParameter))
            For Each p As ReportParameter In parameters
                mParameters.RemoveAll(Function(x) String.Equals(x.Name, p.Name, StringComparison.OrdinalIgnoreCase))
                mParameters.Add(p)
            Next
        End Sub

        Public Function GetParameters() As ReportParameterInfoCollection
            Dim list As New List(Of ReportParameterInfo)
            For Each p As ReportParameter In mParameters
                Dim values As New List(Of String)
                For Each v As String In p.Values
                    values.Add(v)
                Next
                list.Add(New ReportParameterInfo(p.Name, values))
            Next
            Return New ReportParameterInfoCollection(list)
        End Function

    End Class

    ''' <summary>
    ''' A report processed on this machine from its embedded definition and the data handed to it.
    ''' </summary>
    Public Class LocalReport
        Inherits Report

        Private mDataSources As New ReportDataSourceCollection

        Public Property ReportEmbeddedResource() As String
        Public Property EnableHyperlinks() As Boolean

        Public ReadOnly Property DataSources() As ReportDataSourceCollection
            Get
                Return mDataSources
            End Get
        End Property

        ''' <summary>
        ''' Renders the report in any format as plain text: its name, its parameters, then each
        ''' data source with its column names and its rows, tab separated.
        ''' </summary>
        Public Function Render(ByVal format As String, ByVal deviceInfo As String, ByRef mimeType As String, ByRef encoding As String, ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
            mimeType = "text/plain"
            encoding = "utf-8"
            fileNameExtension = "txt"
            streams = New String() {}
            warnings = New Warning() {}
            Return New UTF8Encoding(False).GetBytes(ToText())
        End Function

        Friend Function ToText() As String
            Dim sb As New StringBuilder
            sb.AppendLine(ReportEmbeddedResource)
            For Each p As ReportParameterInfo In GetParameters()
                sb.AppendLine(p.Name & ": " & String.Join(", ", p.Values))
            Next
            For Each ds As ReportDataSource In mDataSources
                Dim table As DataTable = TryCast(ds.Value, DataTable)
                sb.AppendLine()
                sb.AppendLine(ds.Name)
                If table Is Nothing Then Continue For
                Dim names As New List(Of String)
                For Each col As DataColumn In table.Columns
                    names.Add(col.ColumnName)
                Next
                sb.AppendLine(String.Join(vbTab, names))
                For Each row As DataRow In table.Rows
                    Dim cells As New List(Of String)
                    For Each item As Object In row.ItemArray
                        cells.Add(Convert.ToString(item))
                    Next
                    sb.AppendLine(String.Join(vbTab, cells))
                Next
            Next
            Return sb.ToString()
        End Function

    End Class

End Namespace
