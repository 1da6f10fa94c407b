' STAND-IN: a plain replacement for the Crystal Reports runtime (a report renderer that can't be had
' here). It holds only the members POPrntPUR, CachedPOPrntPUR and RefrPrnt call. It renders no
' report design: the viewer shows what the report was given, its parameter values and its data rows
' in a plain grid, and PrintReport writes the same as text to <temp>/<report name>.txt.

Namespace CrystalDecisions.Shared
    Public Class ExportOptions
    End Class

    Public Interface IParameterField
        ReadOnly Property Value As Object
    End Interface
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Class RequestContext
    End Class

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class

    Public Interface ICachedReport
        Function GetCustomizedCacheKey(ByVal request As RequestContext) As String
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
    End Interface
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class Section
    End Class

    Public Class ReportDefinition
        Public ReadOnly Sections As New List(Of Section)
    End Class

    Public Class ParameterField
        Implements CrystalDecisions.Shared.IParameterField
        Public Property Value As Object Implements CrystalDecisions.Shared.IParameterField.Value
    End Class

    Public Class DataDefinition
        Public ReadOnly ParameterFields As New List(Of ParameterField)
    End Class

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public Property Data As DataTable

        Public Overridable Property ResourceName As String = ""
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String = ""

        Public Sub SetDataSource(ByVal table As DataTable)
            Data = table
        End Sub

        Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Object)
            While DataDefinition.ParameterFields.Count <= index
                DataDefinition.ParameterFields.Add(New ParameterField)
            End While
            DataDefinition.ParameterFields(index).Value = value
        End Sub

        ''' <summary>The report's name: its resource name without the .rpt extension.</summary>
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(ResourceName)
            End Get
        End Property

        Public Function ParameterLines() As String()
            Return DataDefinition.ParameterFields.Select(Function(p, i) "Parameter " & i & ": " & CStr(p.Value)).ToArray()
        End Function

        ''' <summary>The parameters, a line each, then the data rows as tab-separated text.</summary>
        Public Function ToText() As String
            Dim sb As New Text.StringBuilder
            For Each line As String In ParameterLines()
                sb.AppendLine(line)
            Next
            If Data IsNot Nothing Then
                sb.AppendLine(String.Join(vbTab, Data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                For Each row As DataRow In Data.Rows
                    sb.AppendLine(String.Join(vbTab, row.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            End If
            Return sb.ToString()
        End Function
    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly parameterText As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Top, .Height = 60}
        Friend ReadOnly Grid As New DataGridView With {.ReadOnly = True, .Dock = DockStyle.Fill, .AllowUserToAddRows = False}
        Private mReportSource As Object

        Public Sub New()
            Controls.Add(Grid)
            Controls.Add(parameterText)
        End Sub

        Public Property ReportSource As Object
            Get
                Return mReportSource
            End Get
            Set(ByVal value As Object)
                mReportSource = value
                Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = value
                parameterText.Lines = report.ParameterLines()
                Grid.DataSource = report.Data
            End Set
        End Property

        ''' <summary>Having no printer to drive, writes the report's text to the temp folder.</summary>
        Public Sub PrintReport()
            Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = mReportSource
            IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetTempPath(), report.Name & ".txt"), report.ToText())
        End Sub
    End Class
End Namespace
