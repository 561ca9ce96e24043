' Stand-in for Crystal Reports (not to be had): the export options type the cached report
' wrappers name.
Namespace CrystalDecisions.Shared

    Public Class ExportOptions
    End Class

End Namespace
