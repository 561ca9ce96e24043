' Stand-in for the framework library EScroSVNew (the maker's, not to be had): loading a run's
' practice data into RcData. There is no reporting database here: the Reporting Database setting
' holds the path of a practice extract, a DataSet XML file whose tables carry the reporting views'
' names and columns (those hi_basket_audit's SQL names, and for the others):
'   xv_PatientsPlusDeducted  PatientKey, CHINumber, Surname, Forename, DateOfBirth, PostCode,
'                            SeenByClinicianCode, RegisteredClinicianCode, Sex, IsDeducted,
'                            DeductionDate, isprivate
'   xv_ReadCodeEvent         PatientKey, EncounterKey, ReadCode, StartDate, DateRecorded,
'   xv_ScreeningEvent          ReadCodeMeaningExtension
'   xv_CRValuesEvent         PatientKey, EncounterKey, ReadCode, ValueName, Value, StartDate, DateRecorded
'   xv_PrescribedDrug        PatientKey, BNFCode, DrugName, DateIssued
'   xv_Clinician             ClinicianCode, Name
' The program's filter strings are applied to them with DataTable.Select.
Namespace EScroSVNew

    Partial Public Class SVToolMain

        ''' <summary>
        ''' Fills Triggers (trigger events of non-private patients, as hi_basket_audit's query
        ''' shapes them), ReadCodes (those patients' events of any registered code, screening events
        ''' when useScreeningEvents, the CR values careString names), Scripts (ScriptOr) and
        ''' Clinicians. Runs on the worker; what cannot be read goes to queryErrorTables.
        ''' </summary>
        Private Sub LoadPracticeData()
            For Each name As String In New String() {"Triggers", "ReadCodes", "Scripts", "Clinicians"}
                RcData.Tables(name).Clear()
            Next
            If Not IO.File.Exists(ReportsDB) Then
                queryErrorTables.Add("Reporting Database: no practice extract file at '" & ReportsDB & "'")
                Return
            End If
            SetStatusText("Gathering patient data")
            Dim extract As New DataSet
            extract.ReadXml(ReportsDB)
            For Each table As DataTable In extract.Tables
                table.CaseSensitive = True
            Next
            DPVersion = IO.Path.GetFileName(ReportsDB)
            DPDate = IO.File.GetLastWriteTime(ReportsDB)

            Dim patients As New Dictionary(Of String, DataRow)
            For Each p As DataRow In ViewRows(extract, "xv_PatientsPlusDeducted", "")
                If IsDBNull(p("isprivate")) OrElse Not CBool(p("isprivate")) Then patients(CStr(p("PatientKey"))) = p
            Next
            Dim culture As Globalization.TextInfo = Globalization.CultureInfo.CurrentCulture.TextInfo
            For Each r As DataRow In ViewRows(extract, "xv_ReadCodeEvent", QueryReadcodes.GetTriggerWhere())
                Dim p As DataRow = Nothing
                If Not patients.TryGetValue(CStr(r("PatientKey")), p) OrElse EventDate(r) = Nothing Then Continue For
                Dim t As DataRow = RcData.Triggers.NewRow()
                t("PatientKey") = p("PatientKey")
                ' Patients with no CHI carry 99999999; the CHI is padded to ten digits.
                If Not IsDBNull(p("CHINumber")) AndAlso CDec(p("CHINumber")) <> 99999999 Then t("CHINumber") = CDec(p("CHINumber")).ToString("0000000000")
                t("Surname") = culture.ToTitleCase(p("Surname").ToString.ToLower)
                t("Forename") = culture.ToTitleCase(p("Forename").ToString.ToLower)
                For Each column As String In New String() {"DateOfBirth", "SeenByClinicianCode", "RegisteredClinicianCode", "Sex", "IsDeducted", "DeductionDate"}
                    t(column) = p(column)
                Next
                t("ReadCode") = r("ReadCode")
                t("EncounterKey") = r("EncounterKey")
                t("StartDate") = EventDate(r)
                t("DateRecorded") = r("DateRecorded")
                t("Extension") = RCData.Text(r, "ReadCodeMeaningExtension")
                RcData.Triggers.Rows.Add(t)
            Next

            Dim triggered As New HashSet(Of String)
            For Each t As DataRow In RcData.Triggers.Rows
                triggered.Add(CStr(t("PatientKey")))
            Next
            ' Every registered trigger and criteria code, as one readCodeList filter.
            Dim allCodes As New readCodeList
            allCodes.Add("all", "", 0, QueryReadcodes.GetReadCodes())
            allCodes.Add("all", "", 0, QueryReadcodes.GetTriggers())
            Dim codeWhere As String = allCodes.GetWhere("all")
            AddEvents(ViewRows(extract, "xv_ReadCodeEvent", codeWhere), triggered, "Read code")
            If useScreeningEvents Then AddEvents(ViewRows(extract, "xv_ScreeningEvent", codeWhere), triggered, "Screening")
            If careString <> "" Then
                For Each c As DataRow In ViewRows(extract, "xv_CRValuesEvent", "ValueName " & careString)
                    Dim readcode As String = CareValueList.GetReadCode(CStr(c("ValueName")))
                    If readcode = "" And Not IsDBNull(c("ReadCode")) Then readcode = CStr(c("ReadCode"))
                    If triggered.Contains(CStr(c("PatientKey"))) And readcode <> "" And EventDate(c) <> Nothing Then
                        RcData.ReadCodes.Rows.Add(c("PatientKey"), readcode, EventDate(c), c("DateRecorded"), c("EncounterKey"), c("Value").ToString, "CR value: " & CStr(c("ValueName")))
                    End If
                Next
            End If
            If ScriptOr <> "" Then
                For Each s As DataRow In ViewRows(extract, "xv_PrescribedDrug", ScriptOr)
                    If triggered.Contains(CStr(s("PatientKey"))) Then RcData.Scripts.Rows.Add(s("PatientKey"), s("BNFCode"), s("DrugName"), s("DateIssued"))
                Next
            End If
            For Each c As DataRow In ViewRows(extract, "xv_Clinician", "")
                RcData.Tables("Clinicians").Rows.Add(c("ClinicianCode"), c("Name"))
            Next
        End Sub

        ''' <summary>Rows of a view matching filter; none (and a note) when the view is missing or the filter fails.</summary>
        Private Shared Function ViewRows(ByVal extract As DataSet, ByVal view As String, ByVal filter As String) As DataRow()
            If Not extract.Tables.Contains(view) Then
                queryErrorTables.Add(view & ": not in the practice extract")
                Return New DataRow() {}
            End If
            Try
                Return extract.Tables(view).Select(filter)
            Catch ex As Exception
                queryErrorTables.Add(view & ": " + ex.Message)
                Return New DataRow() {}
            End Try
        End Function

        ''' <summary>Date part of StartDate, else of DateRecorded; Nothing when neither is set.</summary>
        Private Shared Function EventDate(ByVal row As DataRow) As Date
            If Not IsDBNull(row("StartDate")) Then Return CDate(row("StartDate")).Date
            If Not IsDBNull(row("DateRecorded")) Then Return CDate(row("DateRecorded")).Date
            Return Nothing
        End Function

        ''' <summary>The events of triggered patients into ReadCodes (Value = the meaning extension).</summary>
        Private Sub AddEvents(ByVal events() As DataRow, ByVal triggered As HashSet(Of String), ByVal source As String)
            For Each r As DataRow In events
                If triggered.Contains(CStr(r("PatientKey"))) And EventDate(r) <> Nothing Then
                    RcData.ReadCodes.Rows.Add(r("PatientKey"), r("ReadCode"), EventDate(r), r("DateRecorded"), r("EncounterKey"), RCData.Text(r, "ReadCodeMeaningExtension"), source)
                End If
            Next
        End Sub

    End Class

End Namespace
