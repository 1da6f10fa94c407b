Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' Strongly typed wrapper over the embedded POPrntPUR.rpt layout; every section and parameter
''' accessor below reaches into the loaded definition by position, not by name.
''' </summary>
Public Class POPrntPUR
    Inherits ReportClass

    ''' <summary>
    ''' Only the getter matters: the setter discards its value, so assigning ResourceName never
    ''' changes which layout is named.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "POPrntPUR.rpt"
        End Get
        Set(ByVal value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always reports True, and the empty setter means callers cannot switch it off.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' The namespace-qualified name must match the manifest name of the embedded .rpt;
            ' renaming the root namespace or the file without updating this string leaves the
            ' report unable to find its layout.
            Return "POUPDTPUR_IXDEFEN.POPrntPUR.rpt"
        End Get
        Set(ByVal value As String)
            'do nothing
        End Set
    End Property

    ' Printable Fields:

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are fetched by index, so each accessor depends on the section order inside
            ' the .rpt; inserting or deleting a section in the designer shifts every later index
            ' by one.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The property name and the index differ: PageHeaderSection5 is the third section,
            ' index 2, not index 5.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' DetailSection2 is index 5 and comes before DetailSection1 at index 6, so the numbers
            ' in these names do not give the print order.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 10 is the last of the eleven sections exposed here, Sections(0) through
            ' Sections(10).
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_CompName() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameters are also taken by position, so CompName, invdiscp and invdisca must
            ' remain the first, second and third parameter fields in the report.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_invdiscp() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_invdisca() As CrystalDecisions.Shared.IParameterField
        Get
            ' If the .rpt gains or reorders parameters, these accessors silently return the wrong
            ' field rather than failing.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

End Class


''' <summary>
''' Component form of the report for cache-aware hosts: it builds POPrntPUR instances on demand and
''' reports fixed caching settings.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedPOPrntPUR
    Inherits Component
    Implements ICachedReport

#Region " Designer Generated Code "


#End Region

    ''' <summary>
    ''' The request argument is never read, so every request for this report receives the same
    ''' Nothing result.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String _
    Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        'The default cache key is produced internally by 
        'Crystal Reports.  Returning Nothing (null) causes
        'CrystalReportSource to use the default cache key.
        'To improve performance, supply a custom string
        'based on the request and what is unique about 
        'the report.  In many cases, you can inspect the
        'RequestContext.ReportSourceParameter to extract
        ' information to put into the string.

        Return key

    End Function


    Public Overridable Function CreateReport() As ReportDocument _
    Implements ICachedReport.CreateReport

        ' Each call builds a fresh report object, so callers never share a ReportDocument instance
        ' through this method.
        Dim rpt As New POPrntPUR

        ' Passing this component's Site on gives the new report the same container context as the
        ' component that created it.
        rpt.Site = Site

        Return rpt

    End Function


    Public Overridable Property IsCacheable() As Boolean _
    Implements ICachedReport.IsCacheable
        Get

            ' Fixed at True; the empty setter ignores any attempt to disable caching.
            Return True

        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean _
    Implements ICachedReport.ShareDBLogonInfo
        Get

            ' Fixed at False regardless of assignment, so database logon information is not marked
            ' for sharing between cached copies.
            Return False

        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan _
     Implements ICachedReport.CacheTimeOut
        Get
            ' Uses the library's default timeout constant; since the setter does nothing, changing
            ' the timeout means changing this getter.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

End Class
