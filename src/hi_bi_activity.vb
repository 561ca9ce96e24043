' Loads coded clinical events for non-private patients from the database into a caller-supplied
' DataTable, and offers helpers that pick the newest matching row from a typed read-code table.
' poptriggers2 runs one of two near-identical joins, differing only in whether the deduction
' columns come from the patient view or are fixed as 0 and NULL, then copies each row dated up to
' now. The three GetLast helpers and FillValuesTable each sort matches by StartDate descending, so
' the first row seen is the most recent. Numeric results come from GetDecimalValue, which signals
' "no number" with -1. GetAge computes whole years between two dates.
Imports EScroSVNew
Imports System.Data.OleDb
Imports System.Windows.Forms

Module hi_bi_activity
    ''' <summary>
    ''' Inside poptriggers2 the String parameter of the same name hides this field.
    ''' </summary>
    Private readcodes As readCodeList = New readCodeList
    Private carevalues As New CareValueList

    ''' <summary>
    ''' readcodes is pasted into the WHERE clause as raw SQL, so it must be a complete boolean
    ''' condition. fillTable must already have every column written below. Returns False only when
    ''' the query or the reader fails.
    ''' </summary>
    Public Function poptriggers2(ByVal readcodes As String, ByVal fillTable As DataTable, ByVal connection As OleDbConnection, Optional ByVal All As Boolean = True) As Boolean
        Dim startdate As Date
        Dim currentDate As Date = Now
        Dim q As OleDbCommand
        Dim sql As String
        Dim fromdate As String
        Dim todate As String
        Dim eventDay As Date
        fromdate = startdate.ToString("yyyy-MM-dd")
        todate = currentDate.ToString("yyyy-MM-dd")
        Dim stat As Boolean = True

        Dim description As String = ""

        Dim dr As OleDbDataReader = Nothing
        Dim thedate As Date
        Dim r As DataRow

        If All Then
            ' Patients qualify only if they have at least one of the listed codes from the cutoff
            ' onward. Each returned event must then also satisfy the caller's readcodes condition.
            ' The deduction columns are constants here, so every row reads as not deducted.
            sql = "" & _
                "SELECT " & _
                "p.PatientKey, " & _
                "p.CHINumber, " & _
                "p.RegisteredClinicianCode, " & _
                "p.Sex, " & _
                "p.DateOfBirth, " & _
                "p.Postcode, " & _
                "p.Age, " & _
                "p.IsPrivate, " & _
                "0 AS IsDeducted, " & _
                "NULL AS DeductionDate, " & _
                "ISNULL (r.StartDate, r.DateRecorded) as StartDate, " & _
                "r.DateRecorded, " & _
                "r.ReadCode, " & _
                "ISNULL(r.ReadCodeMeaningExtension, '') as Extension, " & _
                "r.EncounterKey " & _
                "FROM " & _
                "xv_ReadCodeEvent r " & _
                "INNER JOIN xv_PatientsPlusDeducted p ON r.PatientKey = p.PatientKey " & _
                "WHERE p.IsPrivate = 0 AND " & _
                "(r.PatientKey IN " & _
                "(SELECT DISTINCT PatientKey " & _
                "FROM xv_ReadCodeEvent " & _
                "WHERE (ReadCode IN ('9O13.','9k16.', '9k11.', '9k1A.', '9k1B.', '6892.')) AND (StartDate >= '2010-10-01'))) AND " & _
                "(" & readcodes & " AND (StartDate >= '2010-10-01'))"
            description = "Patients AND Read Codes"
        Else
            ' Same query as above except that IsDeducted and DeductionDate come from the patient
            ' view.
            sql = "" & _
                "SELECT " & _
                "p.PatientKey, " & _
                "p.CHINumber, " & _
                "p.RegisteredClinicianCode, " & _
                "p.Sex, " & _
                "p.DateOfBirth, " & _
                "p.Postcode, " & _
                "p.Age, " & _
                "p.IsPrivate, " & _
                "p.IsDeducted, " & _
                "p.DeductionDate, " & _
                "ISNULL (r.StartDate, r.DateRecorded) as StartDate, " & _
                "r.DateRecorded, " & _
                "r.ReadCode, " & _
                "ISNULL(r.ReadCodeMeaningExtension, '') as Extension, " & _
                "r.EncounterKey " & _
                "FROM " & _
                "xv_ReadCodeEvent r " & _
                "INNER JOIN xv_PatientsPlusDeducted p ON r.PatientKey = p.PatientKey " & _
                "WHERE p.IsPrivate = 0 AND " & _
                "(r.PatientKey IN " & _
                "(SELECT DISTINCT PatientKey " & _
                "FROM xv_ReadCodeEvent " & _
                "WHERE (ReadCode IN ('9O13.','9k16.', '9k11.', '9k1A.', '9k1B.', '6892.')) AND (StartDate >= '2010-10-01'))) AND " & _
                "(" & readcodes & " AND (StartDate >= '2010-10-01'))"
            description = "Deducted Patients and Read Codes"
        End If
        q = New OleDbCommand(sql, connection)
        ' Timeout is in seconds.
        q.CommandTimeout = 60
        Dim value As Decimal
        Try
            dr = q.ExecuteReader
            ' step through rows
            While dr.Read

                ' The query's ISNULL makes StartDate fall back to DateRecorded when the event has
                ' no start date.
                thedate = CDate(dr.Item("StartDate"))
                eventDay = thedate.Date

                ' eventDay has no time part but currentDate includes the time. An event dated today
                ' is kept and any later one is dropped.
                If eventDay <= currentDate Then
                    ' we have an event up to the current date so insert it into the activity table on the start date
                    Try
                        r = fillTable.NewRow
                        r.Item("PatientKey") = dr.Item("patientKey")
                        value = 0
                        ' A missing CHINumber, or the value 99999999, leaves the column unset. Any
                        ' other number is zero-padded to ten digits, e.g. 123456789 becomes
                        ' "0123456789".
                        If Not (IsDBNull(dr.Item("CHINumber"))) Then
                            value = CDec(dr.Item("CHINumber"))
                            If Not (value = 99999999D) Then
                                r.Item("CHINumber") = value.ToString("0000000000")
                            End If
                        End If
                        r.Item("DateOfBirth") = dr.Item("DateOfBirth")
                        r.Item("RegisteredClinicianCode") = dr.Item("RegisteredClinicianCode")
                        r.Item("Readcode") = dr.Item("Readcode")
                        r.Item("EncounterKey") = dr.Item("EncounterKey")
                        'this is a date
                        r.Item("StartDate") = eventDay
                        r.Item("DateRecorded") = dr.Item("DateRecorded")
                        r.Item("Extension") = dr.Item("Extension")
                        r.Item("Sex") = dr.Item("Sex")
                        ' In the All branch these receive 0 and DBNull from the query constants.
                        r.Item("DeductionDate") = dr.Item("DeductionDate")
                        r.Item("IsDeducted") = dr.Item("IsDeducted")

                        fillTable.Rows.Add(r)
                    Catch ex1 As Exception
                        ' A row that fails to populate is not added; a message is shown and
                        ' reading continues with the next row.
                        MsgBox("4 " & ex1.Message.ToString)
                    End Try
                End If
            End While
            dr.Close()
        Catch ex As Exception
            ' Rows added before the failure stay in fillTable.
            stat = False
        Finally
            ' Covers the exception path, where the Close inside the Try was skipped.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try
        Return stat
    End Function

    ''' <summary>
    ''' The cast requires RCTable to be the typed ReadCodes table. filter uses DataTable expression
    ''' syntax. Returns "" when nothing matches.
    ''' </summary>
    Private Function GetLastReadCode(ByVal RCTable As DataTable, ByVal filter As String) As String
        Dim rows() As RCData.ReadCodesRow
        rows = CType(RCTable.Select(filter, "StartDate DESC"), RCData.ReadCodesRow())

        If rows.Length > 0 Then
            Return rows(0).ReadCode
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Walks matches newest first and returns the first whose Value parses to a non-negative
    ''' number. It skips newer rows whose Value holds no number, and returns -1 if none parse.
    ''' </summary>
    Private Function GetLastDecimalValue(ByVal rctable As DataTable, ByVal filter As String) As Decimal
        Dim r As RCData.ReadCodesRow
        Dim rows() As RCData.ReadCodesRow
        Dim dv As Decimal
        rows = CType(rctable.Select(filter, "StartDate DESC"), RCData.ReadCodesRow())
        For Each r In rows
            dv = GetDecimalValue(r.Value)
            If dv >= 0 Then
                Return dv
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' With no match, Nothing yields Date.MinValue, which callers must treat as "no date".
    ''' </summary>
    Private Function GetLastDate(ByVal RCTable As DataTable, ByVal filter As String) As Date
        Dim rows() As RCData.ReadCodesRow
        rows = CType(RCTable.Select(filter, "StartDate DESC"), RCData.ReadCodesRow())
        If rows.Length > 0 Then
            Return rows(0).StartDate
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Returns -1 when no number can be read, so a genuinely negative value is indistinguishable
    ''' from a missing one.
    ''' </summary>
    Private Function GetDecimalValue(ByVal Extension As String) As Decimal
        Dim result As Decimal
        Dim temp As String
        Dim ch As Char
        Dim inNumbers As Boolean
        Try
            result = -1
            If IsNumeric(Extension) Then
                ' this happens - eg 3/52 or 4/52
                result = CDec(Extension)
            Else
                temp = ""
                inNumbers = False
                ' Keeps only the first run of digits and dots. For example "BP 120 mmHg" yields
                ' "120" and returns 120. "abc" leaves temp empty, so the result stays -1.
                For Each ch In Extension
                    If IsNumeric(ch) Or ch = "."c Then
                        temp = temp & ch
                        inNumbers = True
                    Else
                        If inNumbers Then
                            Exit For
                        End If
                    End If
                Next
                If IsNumeric(temp) Then
                    result = CDec(temp)
                End If
            End If

            Return result
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Copies each matching row whose Value parses to a non-negative number, newest first. The
    ''' original Value text is stored, not the parsed number. A row that fails to add is skipped
    ''' silently.
    ''' </summary>
    Public Sub FillValuesTable(ByVal RCTable As DataTable, ByVal DestTable As DataTable, ByVal filter As String)
        Dim r As RCData.ReadCodesRow
        Dim rows() As RCData.ReadCodesRow
        Dim dv As Decimal
        Dim dr As DataRow

        rows = CType(RCTable.Select(filter, "StartDate DESC"), RCData.ReadCodesRow())
        For Each r In rows
            dv = GetDecimalValue(r.Value)
            If dv >= 0 Then
                Try
                    dr = DestTable.NewRow
                    dr.Item("PatientKey") = r.PatientKey
                    dr.Item("EventDate") = r.StartDate.Date
                    dr.Item("Value") = r.Value
                    DestTable.Rows.Add(dr)
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' The 1700 default stands in for "no date given" and is replaced by the current time.
    ''' </summary>
    Private Function GetAge(ByVal Birthdate As Date, Optional ByVal AsOf As Date = #1/1/1700#) As String
        Dim DayB As Long
        Dim DayC As Long
        Dim MonthB As Integer
        Dim MonthC As Integer
        Dim MonthsDiff As Integer
        Dim AgeY As Decimal
        Dim AgeYI As Integer

        If AsOf = "#1/1/1700#" Then
            AsOf = Now
        End If

        DayB = DatePart(DateInterval.Day, Birthdate)
        DayC = DatePart(DateInterval.Day, AsOf)

        MonthB = DatePart(DateInterval.Month, Birthdate)
        MonthC = DatePart(DateInterval.Month, AsOf)

        ' DateDiff counts month boundaries crossed, ignoring days. The same-month check below
        ' corrects for that. For example, born 15 March 2000 and as of 10 March 2020: 240 months
        ' gives 20 years, then day 10 < 15 reduces it to 19.
        MonthsDiff = CInt(DateDiff(DateInterval.Month, Birthdate, AsOf))

        AgeY = CDec(MonthsDiff / 12)

        AgeYI = System.Convert.ToInt32(System.Math.Floor(AgeY))

        ' Days are compared only when the months match. In other months the month count alone
        ' decides the age.
        If MonthC = MonthB Then
            If DayC < DayB Then
                AgeYI = AgeYI - 1
            End If
        End If
        Return CStr(AgeYI)

    End Function

    ''' <summary>
    ''' Callback shape taking a single status message string.
    ''' </summary>
    Private Delegate Sub SetStatusCallBack(ByVal status As String)

End Module
