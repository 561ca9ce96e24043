' Stand-in for the framework library EScroSVNew (the maker's, not to be had): collects what a
' service's audit of one patient looked at -- its episodes, the criteria of each and the events
' each criterion saw -- and writes it into the Debug table for the patient being debugged.
Namespace EScroSVNew

    Public Class ServiceDebug
        Private ReadOnly serviceName As String
        Private ReadOnly patients As New List(Of DebugPatient)

        Public Sub New(ByVal serviceName As String)
            Me.serviceName = serviceName
        End Sub

        ''' <summary>One audited episode of a patient: start (trigger) and, when given, its end.</summary>
        Public Function addPatient(ByVal patientKey As String, ByVal startDate As Date, ByVal readcode As String, Optional ByVal endDate As Date = Nothing, Optional ByVal endReadcode As String = "") As DebugPatient
            Dim p As New DebugPatient(patientKey, startDate.ToString("dd/MM/yyyy") & " " & readcode & If(endDate <> Nothing, " to " & endDate.ToString("dd/MM/yyyy") & " " & endReadcode, ""))
            patients.Add(p)
            Return p
        End Function

        ''' <summary>
        ''' Writes the patient's episodes, criteria and events into debugTable, then forgets
        ''' them (the next debug collects afresh). flag is a display option of the
        ''' callers whose meaning is not known; it changes nothing here.
        ''' </summary>
        Public Sub fillTable(ByVal patientKey As String, ByVal debugTable As DataTable, Optional ByVal flag As Boolean = False)
            For Each p As DebugPatient In patients.FindAll(Function(x) x.PatientKey = patientKey)
                debugTable.Rows.Add(serviceName, patientKey, p.Episode)
                For Each c As debugCriteria In p.Criteria
                    Dim line As DataRow = debugTable.Rows.Add(serviceName, patientKey, p.Episode, c.Subject, c.Filter)
                    line("Passed") = c.passed
                    For Each ev() As Object In c.Events
                        Dim eventLine As DataRow = debugTable.Rows.Add(serviceName, patientKey, p.Episode, c.Subject)
                        For i As Integer = 0 To ev.Length - 1
                            eventLine(i + 6) = ev(i)
                        Next
                    Next
                Next
            Next
            patients.RemoveAll(Function(x) x.PatientKey = patientKey)
        End Sub

        Public Class DebugPatient
            Friend ReadOnly PatientKey As String
            Friend ReadOnly Episode As String
            Friend ReadOnly Criteria As New List(Of debugCriteria)

            Friend Sub New(ByVal patientKey As String, ByVal episode As String)
                Me.PatientKey = patientKey
                Me.Episode = episode
            End Sub

            ''' <summary>A criterion checked for the episode; filter is the Select filter it used.</summary>
            Public Function newCriteria(ByVal subject As String, ByVal filter As String) As debugCriteria
                Dim c As New debugCriteria(subject, filter)
                Criteria.Add(c)
                Return c
            End Function
        End Class

        Public Class debugCriteria
            Public passed As Boolean
            Friend ReadOnly Subject As String
            Friend ReadOnly Filter As String
            ''' <summary>Readcode, EventDate, Value, Source, Comment of each event.</summary>
            Friend ReadOnly Events As New List(Of Object())

            Friend Sub New(ByVal subject As String, ByVal filter As String)
                Me.Subject = subject
                Me.Filter = filter
            End Sub

            Public Sub addEvent(ByVal readcode As String, ByVal eventDate As Date, Optional ByVal value As String = "", Optional ByVal source As String = "", Optional ByVal comment As String = "")
                Events.Add(New Object() {readcode, eventDate, value, source, comment})
            End Sub
        End Class
    End Class

End Namespace
