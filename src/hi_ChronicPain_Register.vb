' Wraps an embedded Crystal Reports layout for the chronic pain register as a typed report class,
' and adds a cached-report component that builds instances of it. The report finds its layout
' through the resource names below, and its section and parameter properties reach into the loaded
' definition by position. The register screen creates a report directly, binds the audit table and
' fills the three parameters by name before showing it. The cached component instead serves report
' sources through ICachedReport, creating a fresh report each time CreateReport is called.
Imports System.ComponentModel


Public Class hi_ChronicPain_Register
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' The setters on these properties discard the value, so the resource the report loads cannot
    ''' be changed at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "hi_ChronicPain_Register.rpt"
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' This qualified name must match the embedded resource's name, namespace prefix included, so
    ''' if the .rpt file is moved or the root namespace changes, this string has to change with it.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "Altabex.hi_ChronicPain_Register.rpt"
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Sections are fetched by index, so Section1 to Section5 follow the layout's section order;
    ''' adding or reordering sections in the report shifts which section each property returns.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    ''' <summary>
    ''' Parameters are also fetched by position. Indices 0, 1 and 2 are expected to be PracticeName,
    ''' PracticeCode and AuditEnd, the names the register screen fills in, so reordering parameters
    ''' in the layout would change which field each accessor returns.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Parameter_PracticeName() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Parameter_PracticeCode() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property


End Class

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedhi_ChronicPain_Register
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    ''' <summary>
    ''' The report is cacheable with the default timeout, and database logon information is not
    ''' shared; the setters ignore every assignment, so these settings are fixed.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Each call builds a new report instance and passes on this component's Site, so the report
    ''' sees the same container services.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument

        rptDoc = New Altabex.hi_ChronicPain_Register()
        rptDoc.Site = Site
        Return rptDoc
    End Function

    ''' <summary>
    ''' The register report defines three parameter fields, so the note below about parameterised
    ''' reports applies to it.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        '     The user can write custom code here to generate a key and return it. 
        '     The key is used by the ReportSource to identify the Report. 

        '     NOTE-
        '     1.  If the rptDoc has Prompts/ParamterFields,then return a key. 
        '     2.  If the user has paramter fields then the ReportSource generated key is not used. 
        '         Instead return either the base classes key (i.e. result of call to MyBase.GetCustomizedCacheKey())  
        '         OR just return null from this function. 

        Return key
    End Function

End Class
