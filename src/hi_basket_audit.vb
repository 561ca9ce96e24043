' Builds a basket audit file for one practice. RunBasketAudit connects to the reports database,
' checks which xv_ views exist, and calls poptriggers2 to load patients whose read code events
' match the trigger codes into the Triggers table of an RCData object. Those rows are written
' newest first as Patient elements under a Root element of a UTF-16 XML file. The file is then
' deflate-compressed to a .escro file beside it, the XML is deleted and the .escro path is
' returned; a connection or query failure returns an empty string instead. GetAge supplies each
' patient's age, and PopLocalCriteria builds a similar event list cut off at AuditStart rather
' than at a fixed window.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports EScroSVNew.SVToolMain

Module hi_basket_audit


    ''' <summary>
    ''' Module-level, so one instance is shared by every call of RunBasketAudit and is never reset
    ''' here; its GetTriggerWhere result becomes the WHERE condition handed to poptriggers2.
    ''' </summary>
    Dim ReadCodes As New EScroSVNew.readCodeList

    Function RunBasketAudit() As String

        ' Codes ending in "." name a single five-character code, while "C10%" and "9k%" are prefix
        ' patterns. The same nine entries are registered through both AddTrigger and Add, and they
        ' match the list hard-coded in PopLocalCriteria.
        ReadCodes.AddTrigger("TriggerCodes", 1, _
        "918e.", _
        "8CMM.", _
        "9b03.", _
        "6892.", _
        "13FX.", _
        "1JH..", _
        "8B36.", _
        "C10%", _
        "9k%")

        ReadCodes.Add("Codes", "Trigger Codes", 1, _
        "918e.", _
        "8CMM.", _
        "9b03.", _
        "6892.", _
        "13FX.", _
        "1JH..", _
        "8B36.", _
        "C10%", _
        "9k%")

        GetRegistry()

        Dim c As New EScroSVNew.RCData

        Dim SelectPerformed As Boolean = False

        ConnectionString = "Integrated Security=SSPI;Packet Size=4096;Data Source=" & ServerName & ";" & _
                "Tag with column collation when possible=False;Initial Catalog=" & ReportsDB & ";" & _
                "Use Procedure for Prepare=1;Auto Translate=True;Persist Security Info=False;" & _
                "Connect Timeout=60;Provider=""SQLOLEDB.1"";Workstation ID=WORKSTATION01;" & _
                "Use Encryption for Data=False;OLE DB Services=-4"

        ' A connection or query failure is shown, and no basket file is made or returned.
        Dim ThisConnection As OleDbConnection = Nothing
        Try
            ThisConnection = New OleDbConnection(ConnectionString)
            ThisConnection.Open()

            Dim isPatients As Boolean = False
            Dim isPatientsPlusDeducted As Boolean = False
            Dim isReadCodes As Boolean = False
            Dim isClinicianCodes As Boolean = False
            Dim isCRValues As Boolean = False
            Dim isScreening As Boolean = False
            Dim isPrescriptions As Boolean = False
            Dim isRepeatDates As Boolean = False

            ' Passing a restriction array holding only Nothing applies no filter, so every table
            ' and view the connection can see is listed. Each flag then records whether a view
            ' with exactly that name exists.
            Dim dt As DataTable = ThisConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing})

            Dim rowCount As Integer = dt.Rows.Count - 1
            For i As Integer = 0 To rowCount
                Dim TEST_SCHEMA As String = CStr(dt.Rows(i)("TABLE_NAME"))

                Select Case TEST_SCHEMA

                    Case "xv_Patients"
                        isPatients = True
                    Case "xv_PatientsPlusDeducted"
                        isPatientsPlusDeducted = True
                    Case "xv_ReadCodeEvent"
                        isReadCodes = True
                    Case "xv_CRValuesEvent"
                        isCRValues = True
                    Case "xv_ScreeningEvent"
                        isScreening = True
                    Case "xv_PrescribedDrug"
                        isPrescriptions = True
                    Case "xv_RepeatDates"
                        isRepeatDates = True
                    Case "xv_Clinician"
                        isClinicianCodes = True
                End Select
            Next


            SetStatusText("Gathering patient data")

            ' TotalPatients is counted from the database only when no PracticeSize is set; a
            ' non-zero PracticeSize is used as given.
            If isPatients Then
                If PracticeSize = 0 Then
                    If isPatients = True Then TotalPatients = getPatientCount(ThisConnection)
                Else
                    TotalPatients = PracticeSize
                End If
            End If

            ' All=False makes poptriggers2 read xv_patientsplusdeducted, so deducted patients and
            ' their deduction details are included. If that view is absent, c.Triggers stays empty
            ' and the XML holds only the Root element. Returning here still runs the Finally
            ' block, so the connection is closed.
            If isPatientsPlusDeducted Then
                If Not poptriggers2(ReadCodes.GetTriggerWhere, c.Triggers, ThisConnection, False) Then
                    SelectPerformed = True
                    Return ""
                End If
            Else

            End If


            ThisConnection.Close()

        Catch e As Exception
            MessageBox.Show(e.Message)
            Return ""
        Finally
            If ThisConnection IsNot Nothing Then ThisConnection.Close()
        End Try

        Dim DestinationFileName As String = ""

        Dim path As String

        If SubmissionDir = "" Then
            path = System.IO.Path.GetTempPath()
        Else
            path = SubmissionDir
        End If

        ' Builds the base name from the folder, the practice code and AuditEnd formatted as a
        ' three-letter month and a two-digit year, for example "Mar_" followed by the year. The
        ' month abbreviation comes from the current culture.
        Dim filePath As String = path + "\BasketAudit_" & PracticeCode & "_" & AuditEnd.ToString("MMM_yy")

        ' Existing files are never overwritten. If X.xml and X_1.xml both exist, the loop stops at
        ' i = 2 and writes X_2.xml.
        If System.IO.File.Exists(filePath & ".xml") Then
            Dim i As Integer = 1
            Do

                If Not System.IO.File.Exists(filePath & "_" & i & ".xml") Then
                    DestinationFileName = filePath & "_" & i & ".xml"
                    Exit Do
                End If
                i += 1
            Loop
        Else
            DestinationFileName = path + "\BasketAudit_" & PracticeCode & "_" & AuditEnd.ToString("MMM_yy") & ".xml"
        End If

        Dim fs As FileStream
        fs = New FileStream(DestinationFileName, FileMode.Create)
        If DestinationFileName <> "" Then
            Try
                Dim xtw As XmlTextWriter
                ' Encoding.Unicode writes UTF-16 with a byte order mark. The declaration below is
                ' written by hand as a processing instruction and carries no encoding attribute.
                xtw = New XmlTextWriter(fs, Encoding.Unicode)

                xtw.Formatting = Formatting.Indented
                xtw.Indentation = 4
                xtw.WriteProcessingInstruction("xml", "version='1.0'")

                xtw.WriteStartElement("Root")
                xtw.WriteAttributeString("Practice_Number", PracticeCode)
                xtw.WriteAttributeString("Practice_Name", PracticeName)
                xtw.WriteAttributeString("CHP", CHP)

                ' An empty filter returns every row, and the sort string orders them by StartDate,
                ' newest first.
                Dim dr() As DataRow = c.Triggers.Select("", "StartDate DESC")

                For Each row As EScroSVNew.RCData.TriggersRow In dr

                    xtw.WriteStartElement("Patient")

                    xtw.WriteAttributeString("PatientKey", row.PatientKey)
                    xtw.WriteAttributeString("DateOfBirth", row.DateOfBirth)
                    xtw.WriteAttributeString("Sex", row.Sex)
                    ' GetAge returns a string, which is converted to Integer here and back to text
                    ' by WriteAttributeString.
                    Dim PatientAge As Integer = GetAge(row.DateOfBirth, Today)
                    xtw.WriteAttributeString("Age", PatientAge)
                    Dim dte As Date = CType(row.StartDate, Date)
                    Dim ddte As Date = dte.Date
                    ' The date is converted implicitly with the current culture. Because StartDate
                    ' was already cut to midnight, only the short date is written, with no time
                    ' part.
                    xtw.WriteAttributeString("Date", ddte)
                    xtw.WriteAttributeString("Readcode", row.Readcode)

                    xtw.WriteEndElement()
                Next

                xtw.WriteEndElement()
                xtw.Close()
                fs.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                fs.Close()
            End Try

        End If

        Dim DestinationDir As String
        Dim XmlFileName As String = DestinationFileName
        DestinationDir = SubmissionDir

        If Not DestinationDir.EndsWith("\") Then DestinationDir &= "\"

        ' The finished XML is read back whole into memory so it can be compressed in one Write
        ' call.
        fs = New FileStream(XmlFileName, FileMode.Open, FileAccess.Read, FileShare.Read)

        Dim buffer(CInt(fs.Length - 1)) As Byte
        Dim read As Integer = fs.Read(buffer, 0, buffer.Length)
        fs.Close()


        ' Replaces the last ".xml" with ".escro", so the compressed file sits beside the XML under
        ' the same base name.
        Dim TempFile As String = XmlFileName.Substring(0, XmlFileName.LastIndexOf(".xml")) & ".escro"
        Dim zipStream As New FileStream(TempFile, FileMode.Create)
        ' DeflateStream writes raw deflate data with no gzip header. Because leaveOpen is False,
        ' closing Compression also flushes the final block and closes zipStream.
        Dim Compression As New DeflateStream(zipStream, CompressionMode.Compress, False)
        Compression.Write(buffer, 0, buffer.Length)
        Compression.Close()
        zipStream.Close()

        ' After this only the compressed .escro file remains on disk.
        If System.IO.File.Exists(XmlFileName) Then System.IO.File.Delete(XmlFileName)

        Return TempFile

    End Function

    ''' <summary>
    ''' Returns True when every matching row was added. A query failure appends "Read Codes: " plus
    ''' the message to queryErrorTables and returns False, keeping any rows added before the
    ''' failure.
    ''' </summary>
    Public Function PopLocalCriteria(ByVal readcodes As String, ByVal fillTable As DataTable, ByVal connection As OleDbConnection, Optional ByVal All As Boolean = True) As Boolean
        ' readcodes is pasted verbatim inside parentheses, so it must be a complete SQL condition.
        ' The subquery picks patients with a matching event after AuditStart. The outer query
        ' returns those patients' events whose code starts with any of the nine fixed prefixes and
        ' whose StartDate is also after AuditStart. ISNULL falls back to DateRecorded when
        ' StartDate is missing.
        Dim PopSQL As String = "select readcode, ISNULL(StartDate, DateRecorded) as StartDate, Patientkey, EncounterKey from xv_ReadCodeEvent where " & _
   "(readcode like '9k%' or readcode like 'C10%' or readcode like '918e.%' or readcode like '8CMM.%' or readcode like '9b03.%' or readcode like '6892.%' or " & _
   "readcode like '13FX.%' or readcode like '1JH..%' or readcode like '8B36.%') and Patientkey in (" & _
   "select distinct Patientkey from dbo.xv_ReadCodeEvent " & _
   "where (" & readcodes & ") AND (NOT StartDate IS NULL OR NOT daterecorded IS NULL) and (StartDate > '" & Format(AuditStart, "yyyy-MM-dd") & "')) and Startdate > '" & Format(AuditStart, "yyyy-MM-dd") & "'"

        Dim PopulateCommand As New OleDbCommand(PopSQL, connection)
        PopulateCommand.CommandTimeout = 60

        Dim OK As Boolean = True
        Dim CurrentStartDate As Date

        Try
            Dim PopReader As OleDbDataReader = PopulateCommand.ExecuteReader()

            While PopReader.Read

                ' Time of day is dropped, so every stored StartDate is a midnight value.
                CurrentStartDate = (CType(PopReader.Item("StartDate"), Date)).Date
                Dim FillRow As DataRow = fillTable.NewRow()
                FillRow("Readcode") = PopReader.Item("Readcode")
                FillRow("StartDate") = CurrentStartDate
                FillRow("PatientKey") = PopReader.Item("patientKey")
                FillRow("EncounterKey") = PopReader.Item("EncounterKey")
                fillTable.Rows.Add(FillRow)

            End While

            PopReader.Close()
        Catch ex As Exception

            queryErrorTables.Add("Read Codes: " + ex.Message)
            OK = False

        End Try

        Return OK
    End Function

    ''' <summary>
    ''' fillTable must already have every column assigned below, otherwise that row's assignment
    ''' throws and the row is skipped. Returns False only when the query itself fails.
    ''' </summary>
    Public Function poptriggers2(ByVal readcodes As String, ByVal fillTable As DataTable, ByVal connection As OleDbConnection, Optional ByVal All As Boolean = True) As Boolean

        ' Only events from this fixed start date up to the current moment are kept. windowEnd
        ' includes the current time, and EventDate is midnight-truncated, so events dated today
        ' still pass.
        Dim windowStart As New Date(2010, 4, 1)
        Dim windowEnd As Date


        windowEnd = Now

        Dim PopSQL As String
        Dim PopulateCommand As OleDbCommand

        Dim OK As Boolean = True

        Dim reportTitle As String = ""
        ' With All set, xv_patients is read and IsDeducted and DeductionDate are filled with
        ' constants (0 and NULL). Otherwise both come from xv_patientsplusdeducted. Both queries
        ' exclude private patients and events that have neither date.
        If All Then
            PopSQL = "SELECT " & _
     "p.PatientKey, " & _
     "p.CHINumber, " & _
     "p.Surname, p.Forename, " & _
     "p.DateOfBirth, p.PostCode, " & _
     "p.SeenByClinicianCode, p.RegisteredClinicianCode, " & _
     "null as RegDate, " & _
         "r.PatientKey, r.EncounterKey, " & _
         "ISNULL (r.StartDate, r.DateRecorded) as StartDate, r.DateRecorded, r.ReadCode, " & _
         "ISNULL(r.ReadCodeMeaningExtension, '') as Extension, " & _
         "p.sex, 0 AS IsDeducted, NULL AS DeductionDate " & _
     "FROM xv_patients p JOIN xv_readcodeevent r on p.patientkey = r.patientkey " & _
     "WHERE p.isprivate = 0 AND (" & readcodes & ") AND (NOT r.StartDate IS NULL OR NOT r.daterecorded IS NULL)"

            reportTitle = "Patients AND Read Codes"
        Else
            PopSQL = "SELECT " & _
"p.PatientKey, " & _
"p.CHINumber, " & _
"p.Surname, p.Forename, " & _
"p.DateOfBirth, p.PostCode, " & _
"p.SeenByClinicianCode, p.RegisteredClinicianCode, " & _
"null as RegDate, " & _
    "r.PatientKey, r.EncounterKey, " & _
    "ISNULL (r.StartDate, r.DateRecorded) as StartDate, r.DateRecorded, r.ReadCode, " & _
    "ISNULL(r.ReadCodeMeaningExtension, '') as Extension, " & _
    "p.sex, p.IsDeducted, p.DeductionDate " & _
"FROM xv_patientsplusdeducted p JOIN xv_readcodeevent r on p.patientkey = r.patientkey " & _
"WHERE p.isprivate = 0 AND (" & readcodes & ") AND (NOT r.StartDate IS NULL OR NOT r.daterecorded IS NULL)"

            reportTitle = "Deducted Patients and Read Codes"
        End If

        PopulateCommand = New OleDbCommand(PopSQL, connection)
        PopulateCommand.CommandTimeout = 60

        Try
            Dim PopReader As OleDbDataReader = PopulateCommand.ExecuteReader()

            While PopReader.Read

                ' The query excludes rows where both dates are null, so the ISNULL result is never
                ' null and this cast always has a value.
                Dim dte As Date = CType(PopReader.Item("StartDate"), Date)
                Dim EventDate As Date = dte.Date

                ' The filtering is done here, not in SQL. An event on the day before windowStart
                ' is dropped, while one on windowStart itself is kept.
                If EventDate >= windowStart And EventDate <= windowEnd Then
                    Try

                        Dim FillRow As DataRow = fillTable.NewRow()
                        FillRow("PatientKey") = PopReader.Item("patientKey")
                        Dim CHINumber As Decimal = 0
                        If Not IsDBNull(PopReader.Item("CHINumber")) Then
                            CHINumber = PopReader.Item("CHINumber")

                            ' patients with no CHI are marked with CHI number 99999999
                            If CHINumber <> 99999999 Then

                                ' Pads to ten digits, so 123456789 is stored as "0123456789". A
                                ' null CHI or the 99999999 marker leaves the column unset.
                                FillRow("CHINumber") = CHINumber.ToString("0000000000")

                            End If
                        End If


                        ' Lowercasing first lets ToTitleCase recase all-capital names, so "SMITH"
                        ' becomes "Smith" and "MCDONALD" becomes "Mcdonald".
                        FillRow("Surname") = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PopReader.Item("Surname").ToString.ToLower)
                        FillRow("Forename") = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PopReader.Item("Forename").ToString.ToLower)
                        FillRow("DateOfBirth") = PopReader.Item("DateOfBirth")
                        FillRow("SeenByClinicianCode") = PopReader.Item("SeenByClinicianCode")
                        If Not IsDBNull(PopReader.Item("RegDate")) Then
                            FillRow("RegDate") = PopReader.Item("RegDate")
                        End If
                        FillRow("RegisteredClinicianCode") = PopReader.Item("RegisteredClinicianCode")
                        FillRow("Readcode") = PopReader.Item("Readcode")
                        FillRow("EncounterKey") = PopReader.Item("EncounterKey")
                        FillRow("StartDate") = EventDate
                        FillRow("DateRecorded") = PopReader.Item("DateRecorded")
                        FillRow("Extension") = PopReader.Item("Extension")
                        FillRow("Sex") = PopReader.Item("Sex")
                        FillRow("DeductionDate") = PopReader.Item("DeductionDate")
                        FillRow("IsDeducted") = PopReader.Item("IsDeducted")
                        fillTable.Rows.Add(FillRow)

                    Catch ex As Exception
                        ' A failure on one row shows a message prefixed "4" and skips that row,
                        ' while the loop goes on with the rest. A failure of the reader itself is
                        ' reported below with prefix "5".
                        MsgBox("4 " + ex.Message.ToString)
                    End Try
                End If

            End While

            PopReader.Close()
        Catch e As Exception
            OK = False
            MsgBox("5 " + e.Message.ToString)
        End Try

        Return OK
    End Function

    ''' <summary>
    ''' The default date acts as a marker meaning "now". RunBasketAudit passes Today explicitly.
    ''' </summary>
    Private Function GetAge(ByVal Birthdate As Date, Optional ByVal AsOf As Date = #1/1/1700#) As String

        ' #1/1/1700# is a foolproof way of saying "Use Today's date"
        If AsOf = CType("#1/1/1700#", Date) Then AsOf = Now

        ' Is Today the Birthday?..
        Dim TodayDay As Long = DatePart(DateInterval.Day, Birthdate)
        ' TodayDay and TodayMonth hold the birth day and birth month, despite their names.
        Dim AsOfDay As Long = DatePart(DateInterval.Day, AsOf)
        Dim TodayMonth As Integer = DatePart(DateInterval.Month, Birthdate)
        Dim AsOfMonth As Integer = DatePart(DateInterval.Month, AsOf)

        ' Calculate difference between two dates, DateDiff rounds. So compare to birthday...
        Dim AgeD As Integer = CInt(DateDiff(DateInterval.Month, Birthdate, AsOf))
        ' Convert Months to Years
        Dim AgeY As Decimal = AgeD / 12

        ' Get age by simply taking the floor (return the greatest integer that is
        ' less than or equal to this number).
        Dim RetAge As Integer = System.Convert.ToInt32(System.Math.Floor(AgeY))

        ' Have we passed his/her birthday yet in this current year Month/Year?
        If TodayMonth = AsOfMonth Then
            ' It is this Month...
            ' Check Day now as well.
            If AsOfDay < TodayDay Then
                ' We have NOT passed the day yet... so subtract one...
                RetAge = RetAge - 1
            End If
        End If

        ' DateDiff counts month boundaries crossed, and the floor of that count over twelve gives
        ' whole years. This overcounts only in the birth month before the birth day, which the
        ' check above corrects. For someone born on the 15th of June and checked on the 10th of
        ' June 24 years later, 288 months gives 24, and 10 < 15 lowers it to 23.
        Return CStr(RetAge)

    End Function
End Module
