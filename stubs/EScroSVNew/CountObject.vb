' Stand-in for the framework library EScroSVNew (the maker's, not to be had): named counters of a
' hand-built service. Names compare without case; an unknown name starts at 0.
Namespace EScroSVNew

    Public Class CountObject
        Private ReadOnly counts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal ParamArray names() As String)
            For Each name As String In names
                counts(name) = 0
            Next
        End Sub

        Public Function GetCount(ByVal name As String) As Integer
            Dim count As Integer
            counts.TryGetValue(name, count)
            Return count
        End Function

        Public Sub Incriment(ByVal name As String)
            counts(name) = GetCount(name) + 1
        End Sub
    End Class

End Namespace
