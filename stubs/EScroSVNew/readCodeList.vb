' Stand-in for the framework library EScroSVNew (the maker's, not to be had): a service's list of
' Read codes. Entries are trigger codes (AddTrigger) or criteria codes in named groups (Add). A
' code is a concrete Read code ("9kg..", matched exactly, '.' is literal) or a prefix pattern
' ending in % ("C10%"). Group names compare without case. The filters are valid both for
' DataTable.Select and as an SQL WHERE fragment.
Namespace EScroSVNew

    Public Class readCodeList

        ''' <summary>One part of GetWhere(parameters): a group (and flag), or a ready filter.</summary>
        Public Class ReadCodeQueryParameter
            Friend ReadOnly Name As String
            Friend ReadOnly Flag As Integer
            Friend ReadOnly Filter As String

            Public Sub New(ByVal name As String, ByVal flag As Integer)
                Me.Name = name
                Me.Flag = flag
            End Sub

            ''' <summary>A ready filter.</summary>
            Public Sub New(ByVal filter As String)
                Me.Filter = filter
            End Sub
        End Class

        Private Class Entry
            Public Name As String
            Public Description As String
            Public Flag As Integer
            Public Code As String
            Public IsTrigger As Boolean

            Public ReadOnly Property IsPattern() As Boolean
                Get
                    Return Code.EndsWith("%")
                End Get
            End Property

            Public Function Matches(ByVal readcode As String) As Boolean
                If IsPattern Then Return readcode.StartsWith(Code.Substring(0, Code.Length - 1), StringComparison.Ordinal)
                Return String.Equals(readcode, Code, StringComparison.Ordinal)
            End Function
        End Class

        Private Const NeverTrue As String = "1 = 0"
        Private ReadOnly entries As New List(Of Entry)
        Private ReadOnly termIDs As New Dictionary(Of String, String)

        Public Sub AddTrigger(ByVal code As String)
            AddTrigger("", 0, code)
        End Sub

        Public Sub AddTrigger(ByVal name As String, ByVal flag As Integer, ByVal ParamArray codes() As String)
            AddEntries(name, name, flag, codes, True)
        End Sub

        Public Sub Add(ByVal name As String, ByVal description As String, ByVal flag As Integer, ByVal ParamArray codes() As String)
            AddEntries(name, description, flag, codes, False)
        End Sub

        Private Sub AddEntries(ByVal name As String, ByVal description As String, ByVal flag As Integer, ByVal codes() As String, ByVal isTrigger As Boolean)
            For Each code As String In codes
                entries.Add(New Entry With {.Name = name, .Description = description, .Flag = flag, .Code = code, .IsTrigger = isTrigger})
            Next
        End Sub

        Public Sub Clear()
            entries.Clear()
            termIDs.Clear()
        End Sub

        ''' <summary>Entries of one kind, of group name ("" = any) and flag (0 = any).</summary>
        Private Function Find(ByVal isTrigger As Boolean, Optional ByVal name As String = "", Optional ByVal flag As Integer = 0) As List(Of Entry)
            Return entries.FindAll(Function(e) e.IsTrigger = isTrigger AndAlso (name = "" OrElse String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase)) AndAlso (flag = 0 OrElse e.Flag = flag))
        End Function

        ''' <summary>The entry for a concrete code: an exact entry beats a % pattern, a longer pattern a shorter one.</summary>
        Private Function Match(ByVal readcode As String, ByVal isTrigger As Boolean) As Entry
            Dim best As Entry = Nothing
            For Each e As Entry In entries
                If e.IsTrigger = isTrigger AndAlso e.Matches(readcode) Then
                    If Not e.IsPattern Then Return e
                    If best Is Nothing OrElse e.Code.Length > best.Code.Length Then best = e
                End If
            Next
            Return best
        End Function

        ''' <summary>"(ReadCode IN ('a','b') OR ReadCode LIKE 'c%')", or a never-true filter for no codes.</summary>
        Private Shared Function Filter(ByVal list As List(Of Entry)) As String
            Dim exact As New List(Of String)
            Dim parts As New List(Of String)
            For Each code As String In Codes(list)
                Dim quoted As String = "'" & code.Replace("'", "''") & "'"
                If code.EndsWith("%") Then parts.Add("ReadCode LIKE " & quoted) Else exact.Add(quoted)
            Next
            If exact.Count > 0 Then parts.Insert(0, "ReadCode IN (" & String.Join(",", exact) & ")")
            If parts.Count = 0 Then Return NeverTrue
            Return "(" & String.Join(" OR ", parts) & ")"
        End Function

        Private Shared Function Codes(ByVal list As List(Of Entry)) As String()
            Dim result As New List(Of String)
            For Each e As Entry In list
                If Not result.Contains(e.Code) Then result.Add(e.Code)
            Next
            Return result.ToArray()
        End Function

        Public Function GetWhere(ByVal name As String) As String
            Return Filter(Find(False, name))
        End Function

        Public Function GetWhere(ByVal name As String, ByVal flag As Integer) As String
            Return Filter(Find(False, name, flag))
        End Function

        ''' <summary>The parts joined with OR.</summary>
        Public Function GetWhere(ByVal ParamArray parameters() As ReadCodeQueryParameter) As String
            Dim parts As New List(Of String)
            For Each p As ReadCodeQueryParameter In parameters
                parts.Add(If(p.Filter, GetWhere(p.Name, p.Flag)))
            Next
            If parts.Count = 0 Then Return NeverTrue
            Return "(" & String.Join(" OR ", parts) & ")"
        End Function

        Public Function GetTriggerWhere() As String
            Return Filter(Find(True))
        End Function

        ''' <summary>Trigger codes with that flag (0 = all).</summary>
        Public Function GetTriggers(Optional ByVal flag As Integer = 0) As String()
            Return Codes(Find(True, "", flag))
        End Function

        ''' <summary>Criteria codes of a group ("" = all groups) with that flag (0 = all).</summary>
        Public Function GetReadCodes(Optional ByVal name As String = "", Optional ByVal flag As Integer = 0) As String()
            Return Codes(Find(False, name, flag))
        End Function

        ''' <summary>Description of the criteria entry for the code, "" if none.</summary>
        Public Function GetDescription(ByVal readcode As String) As String
            Dim e As Entry = Match(readcode, False)
            Return If(e Is Nothing, "", e.Description)
        End Function

        ''' <summary>Flag of the criteria entry for the code, 0 if none.</summary>
        Public Function GetFlag(ByVal readcode As String) As Integer
            Dim e As Entry = Match(readcode, False)
            Return If(e Is Nothing, 0, e.Flag)
        End Function

        Public Function GetTriggerFlag(ByVal readcode As String) As Integer
            Dim e As Entry = Match(readcode, True)
            Return If(e Is Nothing, 0, e.Flag)
        End Function

        ''' <summary>Name of the trigger entry for the code, "" if none.</summary>
        Public Function GetTriggerDesc(ByVal readcode As String) As String
            Dim e As Entry = Match(readcode, True)
            Return If(e Is Nothing, "", e.Name)
        End Function

        ''' <summary>True when the code is a trigger with that flag (0 = any).</summary>
        Public Function IsTrigger(ByVal readcode As String, Optional ByVal flag As Integer = 0) As Boolean
            Dim e As Entry = Match(readcode, True)
            Return e IsNot Nothing AndAlso (flag = 0 OrElse e.Flag = flag)
        End Function

        ''' <summary>Group name of the criteria entry for the code, in lower case ("" if none).</summary>
        Public Function GetCriteriaName(ByVal readcode As String) As String
            Dim e As Entry = Match(readcode, False)
            Return If(e Is Nothing, "", e.Name.ToLowerInvariant())
        End Function

        ''' <summary>First concrete code of the group with that flag (0 = any), "" if none.</summary>
        Public Function GetSingleReadCode(ByVal name As String, Optional ByVal flag As Integer = 0) As String
            Dim e As Entry = Find(False, name, flag).Find(Function(x) Not x.IsPattern)
            Return If(e Is Nothing, "", e.Code)
        End Function

        Public Sub SetTermID(ByVal readcode As String, ByVal termID As String)
            termIDs(readcode) = termID
        End Sub

        ''' <summary>Clinical term id set for the code, "" if none.</summary>
        Public Function GetTermID(ByVal readcode As String) As String
            Dim id As String = Nothing
            Return If(termIDs.TryGetValue(readcode, id), id, "")
        End Function

    End Class

End Namespace
