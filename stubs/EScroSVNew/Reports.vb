' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the window a report
' is shown in, holding the report viewer (the Crystal Reports stand-in's).
Namespace EScroSVNew

    Public Class Reports
        Inherits Form

        Public CrystalReportViewer1 As New CrystalDecisions.Windows.Forms.CrystalReportViewer With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Report"
            Size = New Size(800, 600)
            Controls.Add(CrystalReportViewer1)
        End Sub

        Public Sub New(ByVal title As String, ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument)
            Me.New()
            Text = title
            CrystalReportViewer1.ReportSource = report
        End Sub
    End Class

End Namespace
