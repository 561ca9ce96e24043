' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the patient carried
' in a tree node's Tag. TreeInfo is a Patient (the main form casts node tags to Patient).
Namespace EScroSVNew

    Public Class Patient
        Protected _PatientKey As String = ""
        Protected _CHINumber As String = ""
        Protected _DateOfBirth As Date

        Public ReadOnly Property PatientKey() As String
            Get
                Return _PatientKey
            End Get
        End Property

        Public ReadOnly Property CHINumber() As String
            Get
                Return _CHINumber
            End Get
        End Property

        Public ReadOnly Property DateOfBirth() As Date
            Get
                Return _DateOfBirth
            End Get
        End Property
    End Class

    Public Class TreeInfo
        Inherits Patient

        Private Surname As String = ""
        Private Forename As String = ""
        ''' <summary>Display name of the service the node belongs to.</summary>
        Public ServiceName As String = ""
        Public AllowDebug As Boolean
        Public AllowForceClaim As Boolean
        Public IsMainNode As Boolean
        Public ToolTipText As String = ""
        Public ToolTipTitle As String = ""

        Private Sub New()
        End Sub

        Public Sub New(ByVal surname As String, ByVal forename As String, ByVal dob As Date, ByVal chi As String, ByVal patientKey As String, ByVal serviceName As String)
            Me.Surname = surname
            Me.Forename = forename
            _DateOfBirth = dob
            _CHINumber = chi
            _PatientKey = patientKey
            Me.ServiceName = serviceName
        End Sub

        ''' <summary>The patient of an audit (or trigger) row; CHINumber may be empty.</summary>
        Public Sub New(ByVal row As DataRow, ByVal serviceName As String)
            Me.New(CStr(row("Surname")), CStr(row("Forename")), CDate(row("DateOfBirth")), If(IsDBNull(row("CHINumber")), "", CStr(row("CHINumber"))), CStr(row("PatientKey")), serviceName)
        End Sub

        ''' <summary>"[dd/MM/yyyy - ]Surname, Forename (dd/MM/yyyy)[ suffix]"; no date part for Nothing.</summary>
        Public Function NodeText(Optional ByVal eventDate As Date = Nothing, Optional ByVal suffix As String = "") As String
            Dim text As String = Surname & ", " & Forename & " (" & DateOfBirth.ToString("dd/MM/yyyy") & ")"
            If eventDate <> Nothing AndAlso eventDate <> Date.MinValue Then text = eventDate.ToString("dd/MM/yyyy") & " - " & text
            If suffix <> "" Then text &= " " & suffix
            Return text
        End Function

        Public Function Clone() As TreeInfo
            Return CType(MemberwiseClone(), TreeInfo)
        End Function

        ''' <summary>A tag that only carries a hover text.</summary>
        Public Shared Function ToolTipOnly(ByVal text As String, Optional ByVal title As String = "") As TreeInfo
            Dim info As New TreeInfo()
            info.ToolTipText = text
            info.ToolTipTitle = title
            Return info
        End Function

        ''' <summary>
        ''' Notes that readcode (clinical term termID) should be added to the patient's record,
        ''' on suggestedDate when given. There is no clinical system to write to, so the request
        ''' is shown in the node's hover text.
        ''' </summary>
        Public Sub AddReadCodeInsert(ByVal readcode As String, ByVal termID As String, ByVal title As String, ByVal message As String, ByVal flag As Boolean, Optional ByVal suggestedDate As Date = Nothing)
            Dim request As String = title & ": " & readcode & If(termID <> "", " (" & termID & ")", "") & If(suggestedDate <> Nothing, " on " & suggestedDate.ToString("dd/MM/yyyy"), "")
            ToolTipText = If(ToolTipText = "", request, ToolTipText & vbNewLine & request)
        End Sub
    End Class

End Namespace
