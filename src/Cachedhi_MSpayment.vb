' Serves the hi_MSpayment report to the Crystal report cache. CreateReport builds a fresh
' hi_MSpayment and passes it this component's Site. The fixed getters tell the cache three things:
' the report may be cached, it keeps its own database logon, and it expires after the library's
' default timeout. Every setter throws its value away, so a caller or designer cannot change these
' answers.
Option Explicit On

Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel
Imports System
Imports CrystalDecisions.Shared
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedhi_MSpayment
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
           Dim rpt As New hi_MSpayment
           ' Copying Site puts the new report in the same container as this component; when this
           ' component is not sited, Site is Nothing and the report stays unsited too.
           rpt.Site = Site
           Return rpt
       End Function


       Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
           ' Returning Nothing leaves the cache on its default key, so requests get no per-request
           ' variation here.
           Return Nothing
       End Function

   End Class
