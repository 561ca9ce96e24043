' Pulls patient and Read code event rows from the clinical database into a DataTable, and offers
' helpers that pick the newest matching entry from a Read code table and parse numbers out of free
' text. poptriggers2 runs one query and copies each row into fillTable, reshaping names and CHI
' numbers on the way. The Get* helpers and FillValuesTable each filter an RCData Readcodes table
' and sort it by StartDate descending, so their first row is the most recent. GetDecimalValue
' returns -1 when there is no usable number, and every caller treats a negative result as no
' value.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain

Module PolyExtract

    ''' <summary>
    ''' These module-level lists are shared by all callers. Inside poptriggers2 the name readcodes
    ''' means the String parameter, which hides this field.
    ''' </summary>
    Private readcodes As New EScroSVNew.readCodeList
    Private carevalues As New EScroSVNew.CareValueList

    ''' <summary>
    ''' Returns False only when the query or the reading fails, and rows already added stay in
    ''' fillTable. readcodes is pasted into the WHERE clause as-is, so it must be a complete
    ''' condition over the aliases p and r. With All set, the registered-patient view is used, with
    ''' IsDeducted fixed at 0 and DeductionDate null; otherwise the view that also holds deducted
    ''' patients is used.
    ''' </summary>
    Public Function poptriggers2(ByVal readcodes As String, ByVal fillTable As DataTable, ByVal connection As OleDb.OleDbConnection, Optional ByVal All As Boolean = True) As Boolean
        'StartDate is either the value of the StartDate sql field or if that is null just the recorded date
        'We take the StartDate or recoded date if we have no startdate
        Dim windowStart As Date
        ' windowEnd keeps the time of day, so an event dated today (midnight) still passes the
        ' check below, and only events with a future date are dropped.
        Dim windowEnd As Date = Now
        Dim auditStartDate As String = windowStart.ToString("yyyy-MM-dd")
        Dim AuditEndDate As String = windowEnd.ToString("yyyy-MM-dd")

        Dim success As Boolean = True
        Dim ptsScript As String = ""
        Dim scripts As String

        If All Then
            scripts = "SELECT p.PatientKey, p.CHINumber, p.Surname, p.Forename, p.DateOfBirth, p.PostCode, p.RegisteredClinicianCode, r.PatientKey, r.EncounterKey, ISNULL (r.StartDate, r.DateRecorded) as StartDate, r.DateRecorded, r.ReadCode, ISNULL(r.ReadCodeMeaningExtension, '') as Extension, p.sex, 0 AS IsDeducted, NULL AS DeductionDate " _
                & "FROM xv_patients p JOIN xv_readcodeevent r on p.patientkey = r.patientkey " _
                & "WHERE p.isprivate = 0 AND (" & readcodes & ") AND (NOT r.StartDate IS NULL OR NOT r.daterecorded IS NULL)"
            ptsScript = "Patients AND Read Codes"

        Else
            scripts = "SELECT p.PatientKey, p.CHINumber, p.Surname, p.Forename, p.DateOfBirth, p.PostCode, p.RegisteredClinicianCode, r.PatientKey, r.EncounterKey, ISNULL (r.StartDate, r.DateRecorded) as StartDate, r.DateRecorded, r.ReadCode, ISNULL(r.ReadCodeMeaningExtension, '') as Extension, p.sex, p.IsDeducted, p.DeductionDate " _
             & "FROM xv_patientsplusdeducted p JOIN xv_readcodeevent r on p.patientkey = r.patientkey " _
             & "WHERE p.isprivate = 0 AND (" & readcodes & ") AND (NOT r.StartDate IS NULL OR NOT r.daterecorded IS NULL)"
            ptsScript = "Deducted Patients and Read Codes"
        End If

        Dim Command As OleDb.OleDbCommand = New OleDb.OleDbCommand(scripts, connection)
        ' The query is given at most 60 seconds.
        Command.CommandTimeout = 60

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Dim rDate As Date

        Try
            rdr = Command.ExecuteReader()
            Do While rdr.Read
                ' StartDate cannot be null here, because the query falls back to DateRecorded and
                ' excludes rows where both are null; .Date strips the time.
                rDate = CDate(rdr.Item("StartDate")).Date
                If rDate <= windowEnd Then
                    ' A failure on one row shows a message starting with 4, and the loop goes on
                    ' to the next row.
                    Try
                        Dim row As DataRow = fillTable.NewRow()
                        row.Item("PatientKey") = rdr.Item("patientKey")
                        Dim PracticeCHI As Decimal = 0
                        If Not IsDBNull(rdr.Item("CHINumber")) Then
                            PracticeCHI = rdr.Item("CHINumber")
                            ' A CHI of exactly 99999999 leaves the column unset. Other values are
                            ' zero-padded to ten digits, e.g. 123456789 becomes 0123456789.
                            If PracticeCHI <> 99999999 Then
                                row.Item("CHINumber") = PracticeCHI.ToString("0000000000")
                            End If
                        End If
                        ' Lowercasing comes first because ToTitleCase leaves all-capital words
                        ' unchanged, so SMITH becomes Smith only after ToLower.
                        row.Item("Surname") = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(rdr.Item("Surname").ToString.ToLower)
                        row.Item("Forename") = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(rdr.Item("Forename").ToString.ToLower)
                        row.Item("DateOfBirth") = rdr.Item("DateOfBirth")
                        If Not IsDBNull(rdr.Item("PostCode")) Then
                            ' The PostCode value is passed through SimpleCrypt and stored in the
                            ' SeenByClinicianCode column; a null post code is stored as an empty
                            ' string.
                            row.Item("SeenByClinicianCode") = SimpleCrypt(rdr.Item("PostCode"))
                        Else
                            row.Item("SeenByClinicianCode") = ""
                        End If

                        row.Item("RegisteredClinicianCode") = rdr.Item("RegisteredClinicianCode")
                        row.Item("Readcode") = rdr.Item("Readcode")
                        row.Item("EncounterKey") = rdr.Item("EncounterKey")
                        row.Item("StartDate") = rDate
                        row.Item("DateRecorded") = rdr.Item("DateRecorded")
                        row.Item("Extension") = rdr.Item("Extension")
                        row.Item("Sex") = rdr.Item("Sex")
                        row.Item("DeductionDate") = rdr.Item("DeductionDate")
                        row.Item("IsDeducted") = rdr.Item("IsDeducted")

                        fillTable.Rows.Add(row)
                    Catch ex As Exception
                        MsgBox("4 " & ex.Message.ToString)

                    End Try

                End If
            Loop
            rdr.Close()

        Catch ex As Exception

            ' Any error while opening or reading ends the loop, marks the call as failed and shows
            ' a message starting with 5.
            success = False

            MsgBox("5 " & ex.Message.ToString, MsgBoxStyle.OkOnly)
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try.
            If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
        End Try
        Return success
    End Function
    Private Function GetLastReadCode(ByVal RCTable As DataTable, ByVal filter As String) As String
        ' RCTable must hold RCData ReadcodesRow rows. Because they are sorted newest first,
        ' element 0 is the latest match, and no match gives an empty string.
        Dim refreshedRows() As RCData.ReadcodesRow = RCTable.Select(filter, "StartDate DESC")
        If refreshedRows.Length > 0 Then
            Return refreshedRows(0).Readcode
        End If
        Return ""
    End Function
    Private Delegate Sub SetStatusCallBack(ByVal [status] As String)

    Private Function GetLastDecimalValue(ByVal rctable As DataTable, ByVal filter As String) As Decimal
        Dim refreshedrows() As RCData.ReadcodesRow = rctable.Select(filter, "StartDate DESC")
        ' Newer rows whose Value has no number are skipped. For example, values n/a then 120
        ' (newest first) give 120, and -1 comes back when no row parses.
        For Each row As RCData.ReadcodesRow In refreshedrows
            Dim lastsystolic As Decimal = GetDecimalValue(row.Value)
            If lastsystolic >= 0 Then
                Return lastsystolic
            End If
        Next

        Return -1

    End Function
    Private Function GetLastDate(ByVal RCTable As DataTable, ByVal filter As String) As Date
        Dim refreshedRows() As RCData.ReadcodesRow = RCTable.Select(filter, "StartDate DESC")
        If refreshedRows.Length > 0 Then
            Return refreshedRows(0).StartDate
        End If
        ' With no match, Nothing becomes the default Date value, which callers must tell apart
        ' from a real date.
        Return Nothing
    End Function

    Private Function GetDecimalValue(ByVal Extension As String) As Decimal
        Try
            Dim d As Decimal = -1 'empty value

            ' A wholly numeric string is converted directly. Otherwise the first run of digits and
            ' dots is taken, so BP 135/85 gives 135, while x1.2.3 collects 1.2.3, which is not
            ' numeric and gives -1. A text such as -5 converts to -5, which callers treat the same
            ' as no value.
            If IsNumeric(Extension) Then
                d = CDec(Extension)
            Else

                Dim val As String = ""
                Dim found As Boolean = False
                For Each c As Char In Extension
                    If IsNumeric(c) Or c = "." Then
                        val &= c
                        found = True
                    ElseIf found Then
                        Exit For
                    End If
                Next
                If IsNumeric(val) Then d = CDec(val)
            End If

            Return d

        Catch ex As Exception
            ' Conversion errors, such as a number too large for Decimal, also come back as -1.
            Return -1
        End Try
    End Function
    Public Sub FillValuesTable(ByVal RCTable As DataTable, ByVal DestTable As DataTable, ByVal filter As String)
        Dim refreshedRows() As RCData.ReadcodesRow = RCTable.Select(filter, "StartDate DESC")
        For Each row As RCData.ReadcodesRow In refreshedRows
            ' The parsed number only decides whether the row is kept; the original text is what
            ' goes into the Value column.
            Dim val As Decimal = GetDecimalValue(row.Value)
            If val >= 0 Then
                ' A row that fails to build or to add, e.g. because of a constraint in DestTable,
                ' is skipped without a message.
                Try
                    Dim r As DataRow = DestTable.NewRow
                    r("PatientKey") = row.PatientKey
                    r("EventDate") = row.StartDate.Date
                    r("Value") = row.Value
                    DestTable.Rows.Add(r)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns whole years as a string. It counts calendar-month boundaries between the dates,
    ''' divides by 12 and floors, then takes one off when AsOf falls in the birth month but on an
    ''' earlier day. Born 15 Mar 2000: AsOf 10 Mar 2020 gives 240 months, 20, then 19, while AsOf 20
    ''' Mar 2020 gives 20.
    ''' </summary>
    Private Function GetAge(ByVal Birthdate As Date, Optional ByVal AsOf As Date = #1/1/1700#) As String

        Dim Year As Integer
        Dim QmonthEnd As Long
        Dim QmonthStart As Long

        ' When AsOf still has its default value, the current time is used instead.
        If AsOf = "#1/1/1700#" Then
            AsOf = Date.Now
        End If


        ' These two hold the day of the month of each date and are used only for the same-month
        ' correction below.
        QmonthStart = DatePart(DateInterval.Day, Birthdate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        QmonthEnd = DatePart(DateInterval.Day, AsOf, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        Dim BirthMonth As Integer = DatePart(DateInterval.Month, Birthdate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        Dim asOfMonth As Integer = DatePart(DateInterval.Month, AsOf, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        Dim dif As Integer = DateDiff(DateInterval.Month, Birthdate, AsOf, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        Dim years As Decimal = CDec(dif / 12)
        Year = Math.Floor(years)

        If BirthMonth = asOfMonth Then
            If QmonthEnd < QmonthStart Then Year -= 1
        End If
        Return Year

    End Function


End Module
