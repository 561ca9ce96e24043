' Hands hi_MinorSurgeryPayment to the Crystal report cache. CreateReport makes a new report
' instance for each call and gives it this component's Site. The getters return constants: always
' cacheable, no shared database logon, and the library's default timeout. Assignments to these
' properties are silently ignored, so callers cannot tune caching through them.
Option Explicit On

Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel
Imports System
Imports CrystalDecisions.Shared
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedhi_MinorSurgeryPayment
	Inherits Component
	Implements ICachedReport

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set(ByVal Value As Boolean)

		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set(ByVal Value As Boolean)

		End Set
	End Property

       Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
           Get
               Return CachedReportConstants.DEFAULT_TIMEOUT
           End Get
           Set(ByVal value As TimeSpan)

           End Set
       End Property

       Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
           Dim rpt As New hi_MinorSurgeryPayment
           ' Passing Site on keeps the report in this component's container, or unsited if this
           ' component has none.
           rpt.Site = Site
           Return rpt
       End Function


       Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
           ' Nothing means no custom key, so the cache uses its own default key for every request.
           Return Nothing
       End Function

   End Class
