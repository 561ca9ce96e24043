' Stands in for Crystal Reports' Windows Forms viewer. It reads no layout: each time it is shown it
' lists the report's name and its parameters with their values, and shows the data rows in a grid.
Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly Heading As New Label With {.Dock = DockStyle.Top, .AutoSize = True, .Padding = New Padding(4)}
        Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

        Public Sub New()
            Controls.Add(Grid)
            Controls.Add(Heading)
        End Sub

        Public Property ReportSource As Object

        ' The callers give the data and parameters after ReportSource, so the report is read when shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            Dim report = TryCast(ReportSource, Global.CrystalDecisions.CrystalReports.Engine.ReportDocument)
            If Not Visible OrElse report Is Nothing Then Return
            Dim lines As New List(Of String) From {"Report: " & report.GetType().Name}
            For Each field In report.ParameterFields.Fields
                Dim values = field.CurrentValues.Values
                lines.Add(field.Name & " = " & If(values.Count = 0, "(not set)", String.Join(", ", values.ConvertAll(Function(v) CStr(v)))))
            Next
            Heading.Text = String.Join(vbCrLf, lines)
            Grid.DataSource = report.Data
        End Sub
    End Class

End Namespace
