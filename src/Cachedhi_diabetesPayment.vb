Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' -----------------------------------------------------------------------
''' <summary>
''' The Cached report object for hi_diabetesPayment.rpt
''' </summary>
''' -----------------------------------------------------------------------
<System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedhi_diabetesPayment
    Inherits Component
    Implements ICachedReport

#Region " Constructor "

    ''' <summary>
    ''' Holds no state of its own. Every setting below is fixed, and CreateReport builds a new
    ''' report on each call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " ICachedReport Implementation "

    '''<summary>
    '''Gets or sets a value indicating the Cache refresh rate. For scheduled reports, it is always true.
    '''</summary>
    <Browsable(False)> _
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always cacheable. The setter ignores assignments.
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property

    '''<summary>
    '''Gets or sets a value indicating whether to share the database sign-on information with the subreports.
    '''</summary>
    <Browsable(False)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Sign-on details are not passed to subreports, so any subreport needs its own logon.
            Return False
        End Get
        Set
            'Do nothing
        End Set
    End Property

    '''<summary>
    '''Gets the Cache validity timespan.
    '''</summary>
    <Browsable(False)> _
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Uses the library default timeout. Assignments are ignored.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property

    '''<summary>
    '''Creates a new report which will be used for generating the Cached instances.
    '''</summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New hi_diabetesPayment
        ' Gives the new report this component's Site so both share the same container services.
        ' The Site is Nothing when the component is not sited.
        rpt.Site = Me.Site
        Return rpt
    End Function

    '''<summary>
    '''Gets the unique key used for identifying the instances in the Cache.
    '''</summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' No custom key is supplied, so key choice is left to the cache host.
        Return Nothing
    End Function

#End Region

End Class
