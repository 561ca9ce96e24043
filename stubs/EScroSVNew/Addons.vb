' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the add-on extracts a
' monthly submission runs after it is sent. The program defines no add-on, so there is none to run.
Namespace EScroSVNew

    Public Class Addons

        ''' <summary>priority: the priority (yearly) add-ons only.</summary>
        Public Sub New(ByVal priority As Boolean)
        End Sub

        Public Sub runPriorityAddons()
        End Sub
    End Class

End Namespace
