' Stands in for Crystal Reports' report parameters: fields looked up by name (any case), made on first
' use, each keeping the values given to it.
Namespace CrystalDecisions.Shared

    Public Interface IParameterField
    End Interface

    Public Class ParameterFields
        Friend ReadOnly Fields As New List(Of ParameterField)

        Default Public ReadOnly Property Item(ByVal name As String) As ParameterField
            Get
                Dim field = Fields.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
                If field Is Nothing Then
                    field = New ParameterField(name)
                    Fields.Add(field)
                End If
                Return field
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ParameterField
            Get
                Return Fields(index)
            End Get
        End Property
    End Class

    Public Class ParameterField
        Implements IParameterField

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property CurrentValues As New ParameterValues
    End Class

    Public Class ParameterValues
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddValue(ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class RequestContext
    End Class

End Namespace
