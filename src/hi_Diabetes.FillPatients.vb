' Builds the audit table of diabetes patients from the trigger rows, keeping one row per patient
' key and reporting conflicting or out-of-range entries as nodes under _TriggerErrors. Rows are
' read sorted by name and then newest start date first, so the first row met for a patient
' normally sets its current diagnosis and later rows are older. Each patient whose row is kept is
' tracked in a diabetesPatient that holds its audit row, so later rows for the same key change
' that object instead of adding rows. Progress is reported through _MainWorker as the rows are
' walked.
Imports System.Collections.ObjectModel
Imports EScroSVNew
Imports EScroSVNew.SVToolMain

Partial Public Class hi_Diabetes
    Inherits EnhancedService

    Protected Overrides Sub FillPatients()
        Dim PatientRows As DataRow()
        Dim PatientList As New Collection(Of diabetesPatient)
        ' Start time, used only for the build duration written to the console at the end.
        Dim LastBuildTime As Date = Now
        Dim prog As Decimal = 0
        _AuditTable.Clear()
        Dim step1 As Decimal
        ' The DESC order on StartDate means a patient's rows arrive newest first, which the date
        ' checks below rely on in the usual case.
        PatientRows = _MainDataSet.Tables("Triggers").Select(readcodes.GetTriggerWhere(), "Surname ASC, Forename ASC, StartDate DESC")
        ' With no matching trigger rows nothing else runs: the audit table is left empty, no
        ' status text is set and no progress is reported.
        If PatientRows.Length > 0 Then
            ' prog is a Decimal so fractional steps add up; with 400 rows each row adds 0.25.
            step1 = 100 / PatientRows.Length
            prog = 0
            SetStatusText("Filling table: " & _AuditTable.TableName)
            For Each DR As RCData.TriggersRow In PatientRows
                Dim ThisKey As String = DR.PatientKey
                Dim ThisDate As Date = DR.StartDate.Date
                Dim Readcode As String = DR.Readcode
                Dim fo As Boolean = False
                ' PatientList only gains a patient when no entry with its key exists, so at most
                ' one p matches, but the loop still visits every entry.
                For Each p As diabetesPatient In PatientList
                    If p.patientKey = ThisKey Then
                        fo = True
                        ' A row newer than the stored diagnosis takes over the current diagnosis
                        ' date and code, and the older one is reported.
                        If ThisDate > p.CurrentDiagnosis Then
                            Dim oldDate As Date = p.CurrentDiagnosis
                            Dim Ntn As New TreeNode("Old diagnosis on " & oldDate.ToString("dd/MM/yyyy") & " for patient: " & DR("Surname") & ", " & DR("Forename") & ", DOB: " & DR("Dateofbirth"))
                            Ntn.ToolTipText = "Old Diagnosis Read code: " & p.diagCode & " ; most recent diagnosis read code: " & Readcode & " on " & ThisDate.ToString("dd/MM/yyyy")
                            _TriggerErrors.Nodes.Add(Ntn)
                            p.CurrentDiagnosis = ThisDate
                            p.diagCode = Readcode
                            DR("StartDate") = ThisDate
                            DR("ReadCode") = Readcode
                        End If
                        ' Same-day rows keep whichever code has the lower trigger flag among 1 to
                        ' 4: for example a stored flag-3 code is replaced by a new flag-1 or
                        ' flag-2 code, while a stored flag-1 code is never replaced. od ends as
                        ' whichever code was dropped, which is the new one when no swap happens.
                        If ThisDate = p.CurrentDiagnosis Then
                            Dim od As String = Readcode
                            fo = True
                            Dim code1, code2 As Integer
                            code1 = readcodes.GetTriggerFlag(p.diagCode)
                            code2 = readcodes.GetTriggerFlag(Readcode)
                            Select Case code1
                                Case 2
                                    If code2 = 1 Then
                                        od = p.diagCode
                                        p.diagCode = Readcode
                                        p.CurrentDiagnosis = ThisDate
                                    End If
                                Case 3
                                    If code2 = 1 Or code2 = 2 Then
                                        od = p.diagCode
                                        p.diagCode = Readcode
                                        p.CurrentDiagnosis = ThisDate
                                    End If
                                Case 4
                                    If code2 = 1 Or code2 = 2 Or code2 = 3 Then
                                        od = p.diagCode
                                        p.diagCode = Readcode
                                        p.CurrentDiagnosis = ThisDate
                                    End If
                            End Select
                            Dim Ntn As New TreeNode("Duplicate entry on " & ThisDate.ToString("dd/MM/yyyy") & " for patient: " & DR("Surname") & ", " & DR("Forename") & ", DOB: " & DR("Dateofbirth"))
                            Ntn.ToolTipText = "Omitted Diagnosis Read code: " & od & " ; replaced with: " & p.diagCode
                            _TriggerErrors.Nodes.Add(Ntn)
                        End If
                        ' An older row is not kept; it can only move FirstDiagnosis earlier and is
                        ' reported against the current diagnosis.
                        If ThisDate < p.CurrentDiagnosis Then
                            If ThisDate < p.FirstDiagnosis Then
                                p.FirstDiagnosis = ThisDate
                            End If
                            Dim Ntn As New TreeNode("Old diagnosis on " & ThisDate.ToString("dd/MM/yyyy") & " for patient: " & DR("Surname") & ", " & DR("Forename") & ", DOB: " & DR("Dateofbirth"))
                            Ntn.ToolTipText = "Old Diagnosis Read code: " & Readcode & " ; most recent diagnosis read code: " & p.diagCode & " on " & p.CurrentDiagnosis.ToString("dd/MM/yyyy")
                            _TriggerErrors.Nodes.Add(Ntn)
                        End If
                        ' Runs for every matching patient, whichever branch was taken.
                        p.updateRow()
                    End If
                Next
                If Not fo Then
                    ' Read from the raw column, so unlike ThisDate it keeps any time of day when
                    ' compared with AuditEnd.
                    Dim FirstDiagDate As Date = DR("StartDate")
                    Dim al As DataRow = _AuditTable.NewRow
                    al("PatientKey") = ThisKey
                    al("CHINumber") = DR("CHINumber")
                    al("Surname") = DR("Surname")
                    al("Forename") = DR("Forename")
                    al("DateOfBirth") = DR("DateOfBirth")
                    al("SeenByClinicianCode") = DR("SeenByClinicianCode")
                    al("Readcode") = Readcode
                    al("EncounterKey") = DR("EncounterKey")
                    al("StartDate") = ThisDate
                    ' A new patient's first and current diagnosis both start at this row's date;
                    ' FirstDiagnosis moves only when an older row for the same key arrives.
                    al("FirstDiagnosis") = ThisDate
                    al("DateRecorded") = DR("DateRecorded")
                    al("Extension") = DR("Extension")
                    al("Sex") = DR("Sex")
                    al("RegisteredClinicianCode") = DR("RegisteredClinicianCode")
                    '16.12.2017
                    'add seen by name
                    Try
                        ' A lookup failure is swallowed, leaving SeenByName unset rather than
                        ' stopping the build.
                        al("SeenByName") = getClinician(_MainDataSet, CStr(DR("SeenByClinicianCode")))
                    Catch ex As Exception

                    End Try
                    Dim S As New diabetesPatient
                    S.diagCode = Readcode
                    S.CurrentDiagnosis = ThisDate
                    S.patientKey = ThisKey
                    S.tableRow = al
                    If FirstDiagDate <= AuditEnd Then
                        ' Only a patient whose row is kept is listed, so an older row of a patient
                        ' held out below starts a row of its own.
                        PatientList.Add(S)
                        ' If Rows.Add throws, for example on a table constraint, the row is
                        ' reported as a duplicate and the build continues, though S stays in
                        ' PatientList.
                        Try
                            _AuditTable.Rows.Add(al)
                        Catch ex As Exception
                            'duplicate
                            _TriggerErrors.Nodes.Add("Duplicate Entry for Patient: " & al("Surname") & ", " & al("Forename") & ", DOB: " & Format(al("DateOfBirth"), "dd/MM/yyyy") & "; Read code: " & al("Readcode") & "(" & Format(al("StartDate"), "dd/MM/yyyy") & ")")

                        End Try

                    Else
                        ' Rows starting after AuditEnd are neither added to the table nor listed,
                        ' and are shown in red.
                        Dim w As New TreeNode
                        w.Text = "Read code dated after date recorded: " & al("Surname") & ", " & al("Forename") & ", DOB: " & Format(al("DateOfBirth"), "dd/MM/yyyy")
                        w.ToolTipText = "Date: " & Format(al("StartDate"), "dd/MM/yyyy") & vbCrLf & _
                            "Date Recorded: " & Format(al("DateRecorded"), "dd/MM/yyyy") & vbCrLf & "Read code: " & al("Readcode")
                        w.ForeColor = Drawing.Color.Red
                        _TriggerErrors.Nodes.Add(w)
                    End If
                End If
                prog = prog + step1
                _MainWorker.ReportProgress(prog)
            Next
            ' Sets the final value explicitly rather than relying on the summed steps.
            _MainWorker.ReportProgress(100)
            SetStatusText("Filling table: " & _AuditTable.TableName & " (complete)")
            Console.WriteLine(_AuditTable.TableName & " table built in " & (Now - LastBuildTime).ToString)
        End If
    End Sub



End Class
