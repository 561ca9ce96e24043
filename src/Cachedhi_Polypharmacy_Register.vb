' Supplies the report engine with a cached-report wrapper for the hi_Polypharmacy_Register report.
' The engine reads three constant settings, calls CreateReport whenever it needs a document, and
' asks GetCustomizedCacheKey for a key. The setters ignore their values, so changing the caching
' needs a change to the getters.
Option Strict Off
Option Explicit On

<Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class Cachedhi_Polypharmacy_Register
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Returns true on every read, which allows caching; the setter does nothing and the property
    ''' is hidden from designers.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(false)>  _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Overloads Property IsCacheable As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Always false, declining the shared-logon option of ICachedReport; assignments are discarded.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(false)>  _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Overloads Property ShareDBLogonInfo As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Always the library's default timeout constant, whatever is assigned.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(false)>  _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Overloads Property CacheTimeOut As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    '''<summary>
    '''Creates a new report and assigns the ReportDocument to the CrystalReportSource.
    '''</summary>
    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' A new hi_Polypharmacy_Register is created on every call, so callers never share one
        ' instance.
        Dim retVal As hi_Polypharmacy_Register = New hi_Polypharmacy_Register
        ' The new report is placed in the same Site as this component.
        retVal.Site = Me.Site
        Return retVal
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The key stays Nothing for all requests, so no per-request key is given.
        Dim key As String = Nothing
        
        Return key
    End Function
End Class
