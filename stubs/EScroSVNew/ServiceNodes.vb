' Stand-in for the framework library EScroSVNew (the maker's, not to be had): keeps a service's
' patient nodes by id, so that an audit row can hold its node's id (NodeID) and the groupings can
' fetch the node again.
Namespace EScroSVNew

    Public Class ServiceNodes
        Private ReadOnly stored As New List(Of TreeNode)

        ''' <summary>Stores the node and returns its id.</summary>
        Public Function addNode(ByVal node As TreeNode) As Short
            stored.Add(node)
            Return CShort(stored.Count - 1)
        End Function

        ''' <summary>
        ''' A copy of the node with that id (with its children), so that it can be added to a
        ''' tree again each time the grouping is rebuilt; Nothing for an unknown or empty id.
        ''' </summary>
        Public Function getNode(ByVal id As Object) As TreeNode
            If id Is Nothing OrElse IsDBNull(id) OrElse CStr(id) = "" Then Return Nothing
            Dim index As Integer = CInt(id)
            If index < 0 OrElse index >= stored.Count Then Return Nothing
            Return CType(stored(index).Clone(), TreeNode)
        End Function
    End Class

End Namespace
