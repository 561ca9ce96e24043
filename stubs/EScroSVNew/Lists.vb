' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the small lists --
' the CR values a service reads (CareValueList), its prescription groups (ScriptList) and the
' CHPs a practice can submit to (ChpList).
Namespace EScroSVNew

    ''' <summary>
    ''' Maps a CR value name (as in the main form's careString) to the Read code its values are
    ''' filed under in ReadCodes. The names of all lists are kept together, for the data loader.
    ''' </summary>
    Public Class CareValueList
        Private Shared ReadOnly readcodes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal name As String, ByVal readcode As String)
            SyncLock readcodes
                readcodes(name) = readcode
            End SyncLock
        End Sub

        ''' <summary>Read code for a CR value name, "" when no service named it.</summary>
        Friend Shared Function GetReadCode(ByVal name As String) As String
            Dim readcode As String = ""
            SyncLock readcodes
                readcodes.TryGetValue(name, readcode)
            End SyncLock
            Return If(readcode, "")
        End Function
    End Class

    ''' <summary>Named groups of BNF code patterns ("060101%" = prefix).</summary>
    Public Class ScriptList
        Private ReadOnly patterns As New List(Of KeyValuePair(Of String, String))

        Public Sub Add(ByVal bnfPattern As String, ByVal name As String)
            patterns.Add(New KeyValuePair(Of String, String)(name, bnfPattern))
        End Sub

        ''' <summary>
        ''' Filter on BNFCode for the group (never true when it is unknown); for "" the OR of
        ''' every group, "" when the list is empty.
        ''' </summary>
        Public Function ScriptQuery(ByVal name As String) As String
            Dim parts As New List(Of String)
            For Each p As KeyValuePair(Of String, String) In patterns
                If name = "" OrElse String.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase) Then
                    parts.Add("BNFCode " & If(p.Value.EndsWith("%"), "LIKE", "=") & " '" & p.Value.Replace("'", "''") & "'")
                End If
            Next
            If parts.Count = 0 Then Return If(name = "", "", "1 = 0")
            Return "(" & String.Join(" OR ", parts) & ")"
        End Function
    End Class

    ''' <summary>The CHPs and the address each takes submissions at.</summary>
    Public Class ChpList
        Private ReadOnly emails As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub addCHP(ByVal name As String, ByVal email As String)
            emails(name) = email
        End Sub

        Public Function IsInList(ByVal name As String) As Boolean
            Return name IsNot Nothing AndAlso emails.ContainsKey(name)
        End Function

        ''' <summary>Submission address of the CHP, "" when unknown.</summary>
        Public Function getEmail(ByVal name As String) As String
            Return If(IsInList(name), emails(name), "")
        End Function

        ''' <summary>The CHP names, in the order added (for the settings).</summary>
        Friend ReadOnly Property Names() As ICollection(Of String)
            Get
                Return emails.Keys
            End Get
        End Property
    End Class

End Namespace
