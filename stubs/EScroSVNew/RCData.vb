' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the typed DataSet
' holding the practice's data for a run and the lines the audits write.
'   Triggers    trigger events with their patients (one row per event; duplicates allowed)
'   ReadCodes   the events of those patients the services look at (Source = where a row came from)
'   Scripts     their prescriptions
'   Debug       ServiceDebug.fillTable's lines for the patient being debugged
'   Fails       addToFails: Service, Criteria, FailReason + the patient
'   Financial   AddToFinancial: Service, Claims, Budget, Income
'   Export      AddToExport: Service, ServiceCode, the patient, EventDate, Payment1-3
'   Clinicians  ClinicianCode, Name (getClinician)
' The typed tables make Select (also on their Clone) return typed row arrays, and compare text
' case-sensitively: Read codes differ by case.
Namespace EScroSVNew

    Public Class RCData
        Inherits DataSet

        Public Sub New()
            DataSetName = "RCData"
            CaseSensitive = True
            Tables.Add(New TriggersDataTable())
            Tables.Add(New ReadcodesDataTable())
            Tables.Add(New ScriptsDataTable())
            Tables.Add(NewTable("Debug", "Service", "PatientKey", "Episode", "Criteria", "Filter", "Passed:B", "Readcode", "EventDate:D", "Value", "Source", "Comment"))
            Tables.Add(NewTable("Fails", "Service", "Criteria", "FailReason", "PatientKey", "CHINumber", "Surname", "Forename", "DateOfBirth:D", "Sex", "Readcode", "StartDate:D"))
            Tables.Add(NewTable("Financial", "Service", "Claims:I", "Budget:M", "Income:M"))
            Tables.Add(NewTable("Export", "Service", "ServiceCode", "PatientKey", "CHINumber", "Surname", "Forename", "DateOfBirth:D", "Sex", "Readcode", "StartDate:D", "EventDate:D", "Payment1:M", "Payment2:M", "Payment3:M"))
            Tables.Add(NewTable("Clinicians", "ClinicianCode", "Name"))
        End Sub

        Public ReadOnly Property Triggers() As TriggersDataTable
            Get
                Return CType(Tables("Triggers"), TriggersDataTable)
            End Get
        End Property

        Public ReadOnly Property ReadCodes() As ReadcodesDataTable
            Get
                Return CType(Tables("ReadCodes"), ReadcodesDataTable)
            End Get
        End Property

        Public ReadOnly Property Scripts() As ScriptsDataTable
            Get
                Return CType(Tables("Scripts"), ScriptsDataTable)
            End Get
        End Property

        ''' <summary>A table of columns given as "Name" (String) or "Name:D|I|M|B" (Date, Integer, Decimal, Boolean).</summary>
        Private Shared Function NewTable(ByVal name As String, ByVal ParamArray columns() As String) As DataTable
            Dim table As New DataTable(name)
            table.CaseSensitive = True
            AddColumns(table, columns)
            Return table
        End Function

        Friend Shared Sub AddColumns(ByVal table As DataTable, ByVal columns() As String)
            For Each spec As String In columns
                Dim parts() As String = spec.Split(":"c)
                Dim type As Type = GetType(String)
                If parts.Length > 1 Then
                    Select Case parts(1)
                        Case "D" : type = GetType(Date)
                        Case "I" : type = GetType(Integer)
                        Case "M" : type = GetType(Decimal)
                        Case "B" : type = GetType(Boolean)
                    End Select
                End If
                table.Columns.Add(parts(0), type)
            Next
        End Sub

        ''' <summary>Text of a column, "" for a null.</summary>
        Friend Shared Function Text(ByVal row As DataRow, ByVal column As String) As String
            Dim value As Object = row(column)
            Return If(IsDBNull(value), "", CStr(value))
        End Function

        Public Class TriggersDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("Triggers")
                CaseSensitive = True
                AddColumns(Me, New String() {"PatientKey", "CHINumber", "Surname", "Forename", "DateOfBirth:D", "SeenByClinicianCode", "RegisteredClinicianCode", "RegDate:D", "ReadCode", "EncounterKey", "StartDate:D", "DateRecorded:D", "Extension", "Sex", "IsDeducted:B", "DeductionDate:D"})
            End Sub

            Protected Overrides Function CreateInstance() As DataTable
                Return New TriggersDataTable()
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(TriggersRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New TriggersRow(builder)
            End Function
        End Class

        Public Class TriggersRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property PatientKey() As String
                Get
                    Return Text(Me, "PatientKey")
                End Get
            End Property

            Public ReadOnly Property Readcode() As String
                Get
                    Return Text(Me, "ReadCode")
                End Get
            End Property

            Public ReadOnly Property StartDate() As Date
                Get
                    Return CDate(Me("StartDate"))
                End Get
            End Property

            Public ReadOnly Property DateOfBirth() As Date
                Get
                    Return CDate(Me("DateOfBirth"))
                End Get
            End Property

            Public ReadOnly Property Sex() As String
                Get
                    Return Text(Me, "Sex")
                End Get
            End Property
        End Class

        Public Class ReadcodesDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("ReadCodes")
                CaseSensitive = True
                AddColumns(Me, New String() {"PatientKey", "ReadCode", "StartDate:D", "DateRecorded:D", "EncounterKey", "Value", "Source"})
            End Sub

            Protected Overrides Function CreateInstance() As DataTable
                Return New ReadcodesDataTable()
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(ReadcodesRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ReadcodesRow(builder)
            End Function
        End Class

        Public Class ReadcodesRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property PatientKey() As String
                Get
                    Return Text(Me, "PatientKey")
                End Get
            End Property

            Public ReadOnly Property Readcode() As String
                Get
                    Return Text(Me, "ReadCode")
                End Get
            End Property

            Public ReadOnly Property StartDate() As Date
                Get
                    Return CDate(Me("StartDate"))
                End Get
            End Property

            Public ReadOnly Property Value() As String
                Get
                    Return Text(Me, "Value")
                End Get
            End Property

            Public ReadOnly Property Source() As String
                Get
                    Return Text(Me, "Source")
                End Get
            End Property
        End Class

        Public Class ScriptsDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("Scripts")
                CaseSensitive = True
                AddColumns(Me, New String() {"PatientKey", "BNFCode", "DrugName", "DateIssued:D"})
            End Sub

            Protected Overrides Function CreateInstance() As DataTable
                Return New ScriptsDataTable()
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(ScriptsRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ScriptsRow(builder)
            End Function
        End Class

        Public Class ScriptsRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property BNFCode() As String
                Get
                    Return Text(Me, "BNFCode")
                End Get
            End Property

            Public ReadOnly Property DrugName() As String
                Get
                    Return Text(Me, "DrugName")
                End Get
            End Property

            Public ReadOnly Property DateIssued() As Date
                Get
                    Return CDate(Me("DateIssued"))
                End Get
            End Property
        End Class

    End Class

End Namespace
