' Supplies hi_AnticCare_Payment report documents to the Crystal Reports caching framework through
' ICachedReport. Every cache setting is fixed: each getter returns a constant and each setter
' discards the value assigned to it. Each CreateReport call builds a new report that takes this
' component's Site.
Imports EScroSVNew


<Global.System.Drawing.ToolboxBitmapAttribute(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedhi_AnticCare_Payment
    Inherits System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The empty setter means IsCacheable reads True whatever a caller assigns; ShareDBLogonInfo
    ''' and CacheTimeOut behave the same way with their own constants.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return  True
        End Get
        Set
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return  False
        End Get
        Set
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As hi_AnticCare_Payment = New hi_AnticCare_Payment()
        rpt.Site = Me.Site
        return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing for every request without reading it, so this class supplies no custom cache
    ''' key of its own.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = nothing
        Return key
    End Function
End Class
