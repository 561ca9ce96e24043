' Stands in for Crystal Reports' report engine. No .rpt layout is read: a report here is its class,
' the data source it is given and its parameter values, which the viewer shows.
Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Friend Data As DataTable

        Public Sub New()
            ' The parameters a report class declares (Parameter_<name>) come first, in its order.
            For Each p In Me.GetType().GetProperties()
                If p.Name.StartsWith("Parameter_") Then ParameterFields.Fields.Add(New Global.CrystalDecisions.Shared.ParameterField(p.Name.Substring(10)))
            Next
            DataDefinition = New DataDefinition(ParameterFields)
        End Sub

        Public ReadOnly Property ParameterFields As New Global.CrystalDecisions.Shared.ParameterFields
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As DataDefinition

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            Data = dataTable
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property FullResourceName As String
        Public Overridable Property NewGenerator As Boolean
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections
    End Class

    Public Class Sections
        Private ReadOnly Items As New List(Of Section)

        ' No layout gives the sections, so each is made the first time its position is asked for.
        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                While Items.Count <= index
                    Items.Add(New Section)
                End While
                Return Items(index)
            End Get
        End Property
    End Class

    Public Class Section
    End Class

    Public Class DataDefinition
        Friend Sub New(ByVal fields As Global.CrystalDecisions.Shared.ParameterFields)
            ParameterFields = fields
        End Sub

        Public ReadOnly Property ParameterFields As Global.CrystalDecisions.Shared.ParameterFields
    End Class

End Namespace
