' Stand-in for the CrystalDecisions report engine and viewer, a renderer that is not to be had here.
' It holds only the members that SE BOM Reports calls and draws no report layout: the viewer shows
' the parameter values, then the rows of the report's data source, as plain text, and PrintReport
' writes that same text to standard output, which stands in for the printer.
Imports System.ComponentModel

Namespace CrystalDecisions.Shared
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class

    Public Interface IParameterField
    End Interface

    Public Class ParameterField
        Implements IParameterField
        Public Property ParameterFieldName As String
        Public ReadOnly Property CurrentValues As New List(Of ParameterDiscreteValue)
    End Class

    Public Class ParameterFields
        Inherits List(Of ParameterField)
    End Class

    Public Class ParameterDiscreteValue
        Public Property Value As Object
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Function CreateReport() As CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As [Shared].RequestContext) As String
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class ReportDocument
        Inherits Component
        Friend DataSource As DataTable
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            DataSource = dataTable
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument
        Public Overridable Property ResourceName As String
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New List(Of Section)
    End Class

    Public Class Section
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New [Shared].ParameterFields
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    ''' <summary>
    ''' A read-only text box that shows the report as text once a page is asked for.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits TextBox
        Public Property ParameterFieldInfo As [Shared].ParameterFields
        Public Property ReportSource As Object

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            WordWrap = False
            ScrollBars = ScrollBars.Both
            Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9)
        End Sub

        ''' <summary>The text shows the whole report at any size, so the zoom factor changes nothing.</summary>
        Public Sub Zoom(ByVal zoomFactor As Integer)
        End Sub

        Public Sub ShowFirstPage()
            Text = ReportText()
            SelectionStart = 0
            ScrollToCaret()
        End Sub

        Public Sub ShowLastPage()
            Text = ReportText()
            SelectionStart = TextLength
            ScrollToCaret()
        End Sub

        Public Sub PrintReport()
            Console.Write(ReportText())
        End Sub

        Private Function ReportText() As String
            Dim sb As New Text.StringBuilder
            If ParameterFieldInfo IsNot Nothing Then
                For Each field As [Shared].ParameterField In ParameterFieldInfo
                    For Each value As [Shared].ParameterDiscreteValue In field.CurrentValues
                        sb.AppendLine(CStr(value.Value))
                    Next
                Next
            End If
            Dim report As CrystalReports.Engine.ReportDocument = TryCast(ReportSource, CrystalReports.Engine.ReportDocument)
            If report Is Nothing OrElse report.DataSource Is Nothing Then Return sb.ToString
            Dim table As DataTable = report.DataSource
            ' Each column is as wide as its longest value or its name, plus two spaces.
            Dim widths(table.Columns.Count - 1) As Integer
            For i As Integer = 0 To table.Columns.Count - 1
                widths(i) = table.Columns(i).ColumnName.Length
                For Each row As DataRow In table.Rows
                    widths(i) = Math.Max(widths(i), row(i).ToString.Length)
                Next
            Next
            sb.AppendLine()
            For i As Integer = 0 To table.Columns.Count - 1
                sb.Append(table.Columns(i).ColumnName.PadRight(widths(i) + 2))
            Next
            sb.AppendLine()
            For Each row As DataRow In table.Rows
                For i As Integer = 0 To table.Columns.Count - 1
                    sb.Append(row(i).ToString.PadRight(widths(i) + 2))
                Next
                sb.AppendLine()
            Next
            Return sb.ToString
        End Function
    End Class
End Namespace
