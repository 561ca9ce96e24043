' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the two extension
' modules the services import. Nothing of them is called.
Namespace EScroSVNew

    Public Module stringExtensions
    End Module

    Public Module datatableExtentions
    End Module

End Namespace
