' Audits one diabetic patient against the current financial year and decides inclusion, payment
' group, screening and outcome passes, and a claim level. AuditPatient loads the patient's Read
' codes and prescriptions, then settles age, insulin use, resolution and locus of care, and writes
' each finding into columns of the supplied audit row. For included patients it runs a fixed
' sequence of screening audits followed by three outcome checks. Each check adds child nodes to a
' TreeNode built for the patient, increments counters on the DiabetesCounts picked by payment
' group, and reports failures through AddFail. The screening tally decides whether AddClaim is
' called with 50 or 25 and which icon the node gets, and the soonest due date across the dated
' checks becomes the next appointment.
Imports EScroSVNew

Partial Public Class hi_Diabetes
    Inherits EnhancedService

    ''' <summary>
    ''' Returns whether the patient is included. The caller must pass a Patient as pInfo and a
    ''' DiabetesPatientsRow as PatientRow. The row is written to throughout, so its columns
    ''' (Included, PaymentGroup, Scr_*, Outcome_*, Last_* and so on) must exist in its table.
    ''' Excluded patients still get the Type, Included, OnInsulin, treatment and locus columns
    ''' filled before the method returns.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        ' The implicit narrowing from DataRow depends on Option Strict being off, and it throws
        ' InvalidCastException if the row does not come from the typed DiabetesPatients table.
        Dim PatientDiabetes As AuditData.DiabetesPatientsRow = PatientRow
        Dim Included As Boolean = True
        Dim OnInsulin As Boolean = False

        ' AgeAtAuditEnd is used only to bucket the consultant-discussion counters. AgeAt1April is
        ' computed at endOfYear from the typed row's birth date, and it drives the under-16
        ' exclusion, the forced new-patient treatment at exactly 16, and the eGFR exemption up to
        ' 18. CType throws if pInfo is not a Patient.
        Dim AgeAtAuditEnd As Integer = SVToolMain.GetAge(CType(pInfo, Patient).DateOfBirth, AuditEnd)
        Dim AgeAt1April As Integer = SVToolMain.GetAge(PatientDiabetes.DateOfBirth, endOfYear)

        ' CDate throws if FirstDiagnosis is DBNull. Taking .Date removes the time part, so the
        ' equality test against StartDate compares calendar days only.
        Dim DiagnosisDate As Date = CDate(PatientRow("FirstDiagnosis")).Date
        Dim lastAppointment As Date
        ' Starts as a ceiling two years ahead. Each dated check below can only pull it earlier,
        ' either to the result date plus 6 or 12 months, or to a month ago when nothing is
        ' recorded. The final value is therefore the soonest item due.
        Dim NextAppointment As Date = Now.AddYears(2).Date
        Dim NewPatient As Boolean
        Dim ScreeningItemsPassed As Integer
        Dim OutcomePassed As Integer
        ' Stays -1 until the ten core screening items have run. It then holds their pass count, so
        ' the microalbumin block can tell whether it added a point.
        Dim ExpectedScreeningItems As Integer = -1
        ' A patient diagnosed on or after startOfYear is treated as new, and that flag is passed
        ' to every six-month audit below.
        If DiagnosisDate >= startOfYear Then NewPatient = True

        ' Collects every finding for this patient as child nodes. Its Tag is the caller's pInfo,
        ' which is also cloned for the grouped sub-nodes built later.
        Dim PatientNode As New TreeNode
        PatientNode.Tag = pInfo

        Dim PatientsReadcodes, PatientsScripts As DataTable
        PatientsReadcodes = GetPatientsReadcodes(CType(pInfo, Patient).PatientKey)
        PatientsScripts = GetPatientsScripts(CType(pInfo, Patient).PatientKey)

        ' If no trigger description exists, the raw Read code is used both in the node text and
        ' later in the row's Type column.
        Dim NodeDescription As String = readcodes.GetTriggerDesc(PatientDiabetes.Readcode)
        If NodeDescription = "" Then NodeDescription = PatientDiabetes.Readcode

        ' When the trigger date matches the first diagnosis, the tooltip shows only the code.
        ' Otherwise it also reports the original diagnosis date.
        If DiagnosisDate = StartDate Then
            addNode(PatientNode, TreeIcon.folder_ok, StartDate.ToString("dd/MM/yyyy") & " - " & NodeDescription, "Read code: " & PatientDiabetes.Readcode, "Diabetes diagnosis", Color.DarkGray, Nothing)
        Else
            addNode(PatientNode, TreeIcon.folder_ok, StartDate.ToString("dd/MM/yyyy") & " - " & NodeDescription, "Originally diagnosed with diabetes on " & DiagnosisDate.ToString("dd/MM/yyyy") & vbCrLf & "Read code: " & PatientDiabetes.Readcode, "Diabetes diagnosis", Color.DarkGray, Nothing)
        End If

        ' An under-16 patient is marked excluded here, but processing still continues through the
        ' insulin, resolution and locus checks, so those row columns are filled for excluded
        ' patients too.
        If AgeAt1April < 16 Then
            Included = False
            addNode(PatientNode, TreeIcon.folder_ok, "This patient will not be 16 by the end of the current financial year", "", "", Color.DarkGray, Nothing)
        End If

        If AgeAt1April = 16 Then
            ' always pass screening for patient that will turn 16 during the audit year
            NewPatient = True
        End If

        Dim insulinRecords() As DataRow
        ' Sorting by DateIssued descending makes row 0 the latest insulin prescription. It counts
        ' only if issued within the six months ending at AuditEnd, so a script five months old
        ' sets OnInsulin and one seven months old does not.
        insulinRecords = PatientsScripts.Select(Scripts.ScriptQuery("Insulin"), "DateIssued DESC")
        If insulinRecords.Length > 0 Then
            Dim InsulinReceived As Date = CDate(insulinRecords(0)("DateIssued"))
            If InsulinReceived >= AuditEnd.AddMonths(-6) Then OnInsulin = True
        End If

        Dim readcodeRows() As DataRow
        ' Resolved codes are read newest first, and the loop stops at the first one dated after
        ' StartDate, which is the most recent such code. Codes on or before StartDate are ignored.
        ' A resolution before startOfYear excludes the patient. A resolution inside the year keeps
        ' them included but still sets the Resolved column.
        readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("Resolved"), "StartDate DESC")
        Dim ResolvedDate As Date
        For Each Row As DataRow In readcodeRows
            Dim readStartDate As Date = CDate(Row("StartDate")).Date
            If readStartDate > StartDate Then
                ResolvedDate = readStartDate
                addNode(PatientNode, TreeIcon.folder_ok, readStartDate.ToString("dd/MM/yyyy") & " - Diabetes Resolved", "Read code: " & Row("ReadCode"), "Diabetes Resolved", Color.DarkGray, Nothing)
                If readStartDate < startOfYear Then
                    Included = False
                End If

                PatientRow("Resolved") = True
                Exit For
            End If
        Next

        ' Passing Nothing as the tree node means this lookup serves only to fill the
        ' CurrentTreatment column. A treatment code whose flag is 2 also marks the patient as on
        ' insulin, in addition to the prescription test above.
        Dim Result As AuditResult = DoExistsAudit("Current Treatment", Nothing, PatientsReadcodes, readcodes.GetWhere("Treatment"), False)
        If Result.ReadCode = "" Then
            PatientRow("CurrentTreatment") = "Not recorded"
        Else
            PatientRow("CurrentTreatment") = readcodes.GetDescription(Result.ReadCode)
            If readcodes.GetFlag(Result.ReadCode) = 2 Then OnInsulin = True
        End If

        Dim PractiseProgramme As Boolean = False
        ' Locus flag 1 selects the practice programme and flag 2 selects shared care. Any other
        ' flag leaves PractiseProgramme False, so an insulin patient with an unmapped locus falls
        ' into payment group 3. With no code at all, the flag column is stored as 0.
        Result = DoExistsAudit("Locus of care", Nothing, PatientsReadcodes, readcodes.GetWhere("CareTypes"), False)
        If Result.ReadCode = "" Then
            PatientRow("LocusOfCare") = "Not recorded"
            PatientRow("LocusOfCareFlag") = 0
        Else
            PatientRow("LocusOfCare") = readcodes.GetDescription(Result.ReadCode)
            Dim LoCFlag As Integer = readcodes.GetFlag(Result.ReadCode)
            Select Case LoCFlag
                Case 1
                    PractiseProgramme = True
                Case 2
                    PractiseProgramme = False
            End Select
            PatientRow("LocusOfCareFlag") = LoCFlag
        End If

        ' This is the third route to OnInsulin. None of the three tests ever resets it to False,
        ' so any one of them is enough.
        If readcodes.IsTrigger(PatientDiabetes.Readcode, 1) Then OnInsulin = True

        ' These three columns are written whether or not the patient is included.
        PatientRow("Type") = NodeDescription
        PatientRow("Included") = Included
        PatientRow("OnInsulin") = OnInsulin

        If Included Then

            ' groupCount is chosen once, and every counter increment below goes to it, so each
            ' included patient contributes to exactly one group. Payment group 1 is not on
            ' insulin, 2 is insulin in the practice programme, and 3 is insulin in shared care.
            Dim groupCount As DiabetesCounts = Nothing
            Dim statusDescription As String = ""
            If OnInsulin Then
                If PractiseProgramme Then
                    groupCount = InsulinFullCareCounts
                    PatientRow("PaymentGroup") = 2
                    statusDescription = "Insulin dependant (practice programme)"
                Else
                    groupCount = InsulinSharedCareCounts
                    PatientRow("PaymentGroup") = 3
                    statusDescription = "Insulin dependant (shared care programme)"
                End If
            Else
                groupCount = NotOnInsulinCounts
                PatientRow("PaymentGroup") = 1
                statusDescription = "Diabetic not on insulin"
            End If

            groupCount.Patients.Incriment(1)

            ' The consultant-discussion check only adds nodes and group counters. It never changes
            ' ScreeningItemsPassed or the claim level.
            readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("Discussed"), "StartDate DESC")

            If readcodeRows.Length > 0 Then
                Dim foundNodes As New ObjectModel.Collection(Of TreeNode)
                Dim collectionDate As Date
                Dim dateDone As Date
                Dim withinRange As Boolean = False
                For Each Row As DataRow In readcodeRows
                    dateDone = CDate(Row("StartDate")).Date

                    Dim Code As String = Row("Value").ToString

                    ' Rows are sorted newest first, so entries on the same day sit next to each
                    ' other. collectionDate holds the previous row's date whether or not that row
                    ' matched, so a second entry on the same day is skipped. For example, entries
                    ' on days 12, 12 and 3 within the year yield two nodes. The Value text must
                    ' contain "diabetes" in any case.
                    If dateDone >= startOfYear And dateDone <= AuditEnd And Code.ToLower.Contains("diabetes") And dateDone <> collectionDate Then

                        Dim newNode As New TreeNode(dateDone.ToString("dd/MM/yyyy") & " - Diabetes care discussed with consultant")
                        Dim newInfo As TreeInfo = pInfo.Clone
                        newInfo.ToolTipText = "Read code: " & Row("ReadCode")
                        newInfo.ToolTipTitle = "Diabetes care discussed with consultant"
                        newNode.Tag = newInfo
                        newNode.ForeColor = Color.DarkGray
                        foundNodes.Add(newNode)

                        ' withinRange makes the patient counter rise only once while the total
                        ' rises once per distinct date. Three distinct dates give Patients +1 and
                        ' Total +3, both bucketed by AgeAtAuditEnd.
                        If Not withinRange Then groupCount.IncWithConsultant_Patients(AgeAtAuditEnd)
                        groupCount.IncWithConsultant_Total(AgeAtAuditEnd)
                        withinRange = True

                    End If
                    collectionDate = dateDone
                Next

                ' A single match is attached directly under the patient. Several matches are
                ' grouped under one folder node whose tooltip tells the user to expand it.
                If foundNodes.Count > 0 Then
                    If foundNodes.Count = 1 Then
                        PatientNode.Nodes.Add(foundNodes(0))
                    Else
                        Dim DiabetesDiscussed As TreeNode = addNode(PatientNode, TreeIcon.folder_ok, "Diabetes care discussed with consultant", "Expand for a list of all dates this was recorded during the current financial year", "Diabetes care discussed with consultant", Color.DarkGray, Nothing)
                        For Each Node As TreeNode In foundNodes
                            DiabetesDiscussed.Nodes.Add(Node)
                        Next
                    End If
                End If
            End If

            ' Each screening item below adds at most one to ScreeningItemsPassed. Sixteen points
            ' are possible: ten core items, then microalbumin, feet, management plan, alcohol,
            ' albumin stage and ACE/A2.
            addNode(PatientNode, TreeIcon.folder_ok, "Screening Criteria", "", "", Color.Blue, Nothing)

            Result = DoExistsAudit("Ethnicity", PatientNode, PatientsReadcodes, readcodes.GetWhere("Ethnicity"), True)
            ' In a single-line If, every colon-separated statement between Then and Else runs on a
            ' pass, and every statement after Else runs on a fail. The same layout repeats for the
            ' other items.
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_Ethnicity") = "Pass" : groupCount.ScrEthnicity.Incriment(1) Else AddFail("Screening: Ethnicity", Result.FailReason, PatientRow) : PatientRow("Scr_Ethnicity") = "Fail"

            Dim Sixmonth As SixMonthAuditResult

            ' The six-month audits receive NewPatient, so a patient diagnosed during the year or
            ' turning 16 is judged as new for BMI, blood pressure, HbA1c and current treatment.
            Sixmonth = DoSixMonthAudit("BMI", PatientNode, PatientsReadcodes, readcodes.GetWhere("BMI"), NewPatient, False, False)
            ' A ResultDate equal to Nothing (Date.MinValue) means no result was found.
            ' NextAppointment is then forced to a month ago, marking the patient overdue, and
            ' later checks can only move it earlier.
            If Sixmonth.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Sixmonth.ResultDate > lastAppointment Then lastAppointment = Sixmonth.ResultDate
                PatientRow("Last_BMI") = Sixmonth.ResultDate
                ' Six-monthly items are due six months after the last result. For example, a
                ' reading taken four months ago is due again in two months, if no other item is
                ' due sooner.
                If Sixmonth.ResultDate.AddMonths(6) < NextAppointment Then NextAppointment = Sixmonth.ResultDate.AddMonths(6)
            End If
            If Sixmonth.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_BMI") = "Pass" : groupCount.ScrBMI.Incriment(1) Else AddFail("Screening: BMI", Sixmonth.FailReason, PatientRow) : PatientRow("Scr_BMI") = "Fail"

            Sixmonth = DoSixMonthAudit("Blood Pressure", PatientNode, PatientsReadcodes, readcodes.GetWhere("BP"), NewPatient, False, False)
            If Sixmonth.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Sixmonth.ResultDate > lastAppointment Then lastAppointment = Sixmonth.ResultDate
                PatientRow("Last_BP") = Sixmonth.ResultDate
                If Sixmonth.ResultDate.AddMonths(6) < NextAppointment Then NextAppointment = Sixmonth.ResultDate.AddMonths(6)
            End If
            If Sixmonth.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_BP") = "Pass" : groupCount.ScrBloodPressure.Incriment(1) Else AddFail("Screening: Blood Pressure", Sixmonth.FailReason, PatientRow) : PatientRow("Scr_BP") = "Fail"

            Sixmonth = DoSixMonthAudit("HbA1c", PatientNode, PatientsReadcodes, readcodes.GetWhere("HbA1c"), NewPatient, False, False)
            If Sixmonth.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Sixmonth.ResultDate > lastAppointment Then lastAppointment = Sixmonth.ResultDate
                PatientRow("Last_HbA1c") = Sixmonth.ResultDate
                If Sixmonth.ResultDate.AddMonths(6) < NextAppointment Then NextAppointment = Sixmonth.ResultDate.AddMonths(6)
            End If
            If Sixmonth.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_HbA1c") = "Pass" : groupCount.ScrHbA1c.Incriment(1) Else AddFail("Screening: HbA1c", Sixmonth.FailReason, PatientRow) : PatientRow("Scr_HbA1c") = "Fail"

            ' Only pass or fail is used from the current treatment audit. Its date affects neither
            ' the last-seen date nor the next appointment.
            Sixmonth = DoSixMonthAudit("Current Treatment", PatientNode, PatientsReadcodes, readcodes.GetWhere("Treatment"), NewPatient, False, True)
            If Sixmonth.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_CurrentTreatment") = "Pass" : groupCount.ScrCurrentTreatment.Incriment(1) Else AddFail("Management: Current Treatment", Sixmonth.FailReason, PatientRow) : PatientRow("Scr_CurrentTreatment") = "Fail"

            ' Locus of care and every annual check below use the window from FifteenStart to
            ' AuditEnd.
            Result = DoDateAudit("Locus of care", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("CareTypes"), True, True)
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_LocusOfCare") = "Pass" : groupCount.ScrLocusOfCare.Incriment(1) Else AddFail("Screening: Locus of care", Result.FailReason, PatientRow) : PatientRow("Scr_LocusOfCare") = "Fail"

            Result = DoDateAudit("Smoking Status", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("Smoking"), True, True)
            If Result.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                PatientRow("Last_SmokingStatus") = Result.ResultDate
                ' Annual items are due twelve months after their last result, which is later than
                ' the six-month items, so they pull the appointment forward only when older.
                If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
            End If
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_SmokingStatus") = "Pass" : groupCount.ScrSmokingStatus.Incriment(1) Else AddFail("Screening: Smoking Status", Result.FailReason, PatientRow) : PatientRow("Scr_SmokingStatus") = "Fail"

            ' The flag comes from the smoking status code just audited. When no status code
            ' exists, the flag stays 0 and cessation advice is audited normally.
            Dim SmokerFlag As Integer = 0
            If Result.ReadCode <> "" Then
                SmokerFlag = readcodes.GetFlag(Result.ReadCode)
            End If
            ' A non-zero status flag skips the cessation audit entirely. It counts the item as
            ' passed, increments its counter and sets Exclude_Smoking, so the exemption still
            ' counts toward the claim thresholds.
            If SmokerFlag = 0 Then
                Result = DoDateAudit("Smoking Cessation Advice", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("SmokeCess"), False, True)
                If Result.ResultDate = Nothing Then
                    NextAppointment = Now.AddMonths(-1)
                Else
                    If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                    PatientRow("Last_SmokingCessation") = Result.ResultDate
                    If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
                End If
                If Result.pass Then
                    ScreeningItemsPassed += 1
                    groupCount.ScrSmokingCessation.Incriment(1)
                    PatientRow("Scr_SmokingCessation") = "Pass"
                Else
                    AddFail("Screening: Smoking Cessation Advice", Result.FailReason, PatientRow)
                    PatientRow("Scr_SmokingCessation") = "Fail"
                End If
            Else
                PatientRow("Exclude_Smoking") = True
                Dim ResultDescrption As String
                Dim ResultReason As String
                If Result.ReadCode = "" Then
                    ResultDescrption = "smoking status not recorded"
                    ResultReason = "If smoking status is recorded and is not never smoked or ex-smoker then smoking cessation advice will be required"
                Else
                    ResultDescrption = readcodes.GetDescription(Result.ReadCode)
                    ResultReason = "Read code: " & Result.ReadCode
                End If
                addNode(PatientNode, TreeIcon.valid_date, "Smoking Cessation Advice not required: " & ResultDescrption, ResultReason, "Smoking Cessation Advice", Color.DarkGray, Nothing)
                groupCount.ScrSmokingCessation.Incriment(1)
                ScreeningItemsPassed += 1
                PatientRow("Scr_SmokingCessation") = "Pass"
            End If

            ' Patients aged 16 to 18 at endOfYear get eGFR passed automatically. It counts as a
            ' screening point and is not audited, so it cannot affect the appointment dates.
            If AgeAt1April <= 18 Then
                addNode(PatientNode, TreeIcon.valid_date, "eGFR not required", "eGFR is not required for patients who are aged 16 to 18 at the end of the financial year", "eGFR", Color.DarkGray, Nothing)
                PatientRow("Scr_eGFR") = "Pass"
                groupCount.ScreGFR.Incriment(1)
                ScreeningItemsPassed += 1
            Else
                Result = DoDateAudit("eGFR", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("eGFR"), False, True)
                If Result.ResultDate = Nothing Then
                    NextAppointment = Now.AddMonths(-1)
                Else
                    If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                    PatientRow("Last_eGFR") = Result.ResultDate
                    If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
                End If
                If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_eGFR") = "Pass" : groupCount.ScreGFR.Incriment(1) Else PatientRow("Scr_eGFR") = "Fail" : AddFail("Screening: eGFR", Result.FailReason, PatientRow)
            End If

            Result = DoDateAudit("Total Cholesterol", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("TotChol"), False, True)
            If Result.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                PatientRow("Last_Cholesterol") = Result.ResultDate
                If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
            End If
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_Cholesterol") = "Pass" : groupCount.ScrCholesterol.Incriment(1) Else PatientRow("Scr_Cholesterol") = "Fail" : AddFail("Screening: Total Cholesterol", Result.FailReason, PatientRow)

            ' At this point at most ten points can have been counted: ethnicity, BMI, blood
            ' pressure, HbA1c, current treatment, locus, smoking status, cessation advice, eGFR
            ' and cholesterol.
            ExpectedScreeningItems = ScreeningItemsPassed 'all above screening items are expected

            ' Three routes are tried in order, and the first success adds one point and ends the
            ' search. The routes are UrinMicro codes with parameter 1, then Albumin codes with
            ' parameter 3, then, in the final quarter only, UrinMicro codes with parameter 2.
            Result = DoDateAudit("Microalbumin Result", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("UrinMicro", 1), False, False)
            If Result.pass Then
                ScreeningItemsPassed += 1
            Else
                Result = DoDateAudit("Microalbumin Result", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("Albumin", 3), False, False)
                If Result.pass Then
                    ScreeningItemsPassed += 1
                Else
                    ' AuditEnd equals endOfYear only on the final-quarter run. There, a
                    ' parameter-2 result in the last 42 days up to AuditEnd is accepted, so a
                    ' result six weeks before AuditEnd passes and one seven weeks before does not.
                    If AuditEnd = endOfYear Then ' last quarter
                        readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("UrinMicro", 2), "Startdate DESC")
                        For Each Row As DataRow In readcodeRows
                            Dim daterecorded As Date = CDate(Row("StartDate")).Date
                            If daterecorded >= AuditEnd.AddDays(-42) And daterecorded <= AuditEnd Then
                                addNode(PatientNode, TreeIcon.valid_date, daterecorded.ToString("dd/MM/yyyy") & " Microalbumin Result", "Read code: " & Row("ReadCode"), "Microalbumin Result", Color.DarkGreen, Nothing)
                                ScreeningItemsPassed += 1
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            ' Equality means none of the three routes added a point. The combined query is then
            ' run again, and its FailReason is what gets recorded. If any route passed, the counts
            ' differ and only the pass side runs.
            If ExpectedScreeningItems = ScreeningItemsPassed Then
                Result = DoDateAudit("Urinary Microalbumin Result", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere(New readCodeList.ReadCodeQueryParameter() {New readCodeList.ReadCodeQueryParameter("UrinMicro", 1), New readCodeList.ReadCodeQueryParameter(readcodes.GetWhere("Albumin", 3))}), False, True)
                AddFail("Screening: Urinary Microalbumin Result", Result.FailReason, PatientRow)
                PatientRow("Scr_UM") = "Fail"
            Else
                PatientRow("Scr_UM") = "Pass"
                groupCount.ScrMicroalbumin.Incriment(1)
            End If

            ' Any amputation code exempts foot screening, whatever its date. It counts as one
            ' screening point but increments all four foot counters, so group totals treat the
            ' patient as fully screened.
            If PatientsReadcodes.Select(readcodes.GetWhere("Amputation")).Length > 0 Then
                addNode(PatientNode, TreeIcon.valid_date, "Amputee, foot screening not required", "", "", Color.DarkGray, Nothing)
                PatientRow("Scr_Feet") = "Pass"
                ScreeningItemsPassed += 1
                groupCount.ScrFootScreening.Incriment(1)
                groupCount.ScrFootRisk.Incriment(1)
                groupCount.ScrFootPulse.Incriment(1)
                groupCount.ScrFootSensation.Incriment(1)
                PatientRow("Exclude_FootScreen") = True
            Else
                ' The three foot audits attach their nodes under this FootScreen node instead of
                ' PatientNode. All three must pass to earn the single foot screening point.
                Dim FootScreen As TreeNode = PatientNode.Nodes.Add("Foot Screening")
                Dim FooTinfo As TreeInfo = pInfo.Clone
                FootScreen.Tag = FooTinfo
                Dim FootFailReason As String = ""
                Dim FootDone As Integer = 0
                Dim LastFootScreen As Date
                Result = DoDateAudit("Foot pulses", FifteenStart, AuditEnd, FootScreen, PatientsReadcodes, readcodes.GetWhere("FootPulse"), False, True)
                ' LastFootScreen becomes the latest of the three result dates. The first
                ' assignment always happens, and each later date replaces it if the current value
                ' is still Nothing or the new date is later.
                LastFootScreen = Result.ResultDate
                If Result.pass Then
                    FootDone += 1
                    groupCount.ScrFootPulse.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot pulses", Result.FailReason, PatientRow)
                    FootFailReason = "Foot pulses"
                End If

                Result = DoDateAudit("Foot sensation", FifteenStart, AuditEnd, FootScreen, PatientsReadcodes, readcodes.GetWhere("FootSens"), False, True)
                If LastFootScreen = Nothing Or Result.ResultDate > LastFootScreen Then LastFootScreen = Result.ResultDate
                If Result.pass Then
                    FootDone += 1
                    groupCount.ScrFootSensation.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot sensation", Result.FailReason, PatientRow)
                    If FootFailReason <> "" Then FootFailReason &= vbCrLf
                    FootFailReason &= "Foot sensation"
                End If
                Result = DoDateAudit("Foot risk status", FifteenStart, AuditEnd, FootScreen, PatientsReadcodes, readcodes.GetWhere("FootRisk"), False, True)
                If LastFootScreen = Nothing Or Result.ResultDate > LastFootScreen Then LastFootScreen = Result.ResultDate
                If Result.pass Then
                    FootDone += 1
                    groupCount.ScrFootRisk.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot risk status", Result.FailReason, PatientRow)
                    If FootFailReason <> "" Then FootFailReason &= vbCrLf
                    FootFailReason &= "Foot risk status"
                End If

                ' The appointment is forced overdue only when none of the three foot audits found
                ' any date.
                If LastFootScreen = Nothing Then
                    NextAppointment = Now.AddMonths(-1)
                Else
                    If LastFootScreen > lastAppointment Then lastAppointment = LastFootScreen
                    PatientRow("Last_FootScreen") = LastFootScreen
                    If LastFootScreen.AddMonths(12) < NextAppointment Then NextAppointment = LastFootScreen.AddMonths(12)
                End If

                If FootDone = 3 Then
                    FootScreen.ImageIndex = TreeIcon.valid_date
                    FootScreen.SelectedImageIndex = TreeIcon.valid_date
                    FootScreen.ForeColor = Color.DarkGreen
                    ScreeningItemsPassed += 1
                    PatientRow("Scr_Feet") = "Pass"
                    groupCount.ScrFootScreening.Incriment(1)
                Else
                    FootScreen.ImageIndex = TreeIcon.alert
                    FootScreen.SelectedImageIndex = TreeIcon.alert
                    FootScreen.ForeColor = Color.Red
                    PatientRow("Scr_Feet") = "Fail"
                End If

                ' Children 0 to 2 must exist, one per foot audit above. If there were fewer, this
                ' line would throw ArgumentOutOfRangeException.
                FooTinfo.ToolTipText = FootScreen.Nodes(0).Text & vbCrLf & FootScreen.Nodes(1).Text & vbCrLf & FootScreen.Nodes(2).Text & vbCrLf & vbCrLf & "Expand for details"
                FooTinfo.ToolTipTitle = "Foot screening"

                If FootFailReason = "" Then
                    FootScreen.ToolTipText = "Expand for details"
                Else
                    FootScreen.ToolTipText = "Failed on:" & vbCrLf & FootFailReason & vbCrLf & "Expand for details"
                End If

            End If

            Result = DoDateAudit("Management Plan", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("ManPlan"), False, True)
            If Result.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                PatientRow("Last_ManagementPlan") = Result.ResultDate
                If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
            End If
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_ManagementPlan") = "Pass" : groupCount.ScrManagementPlan.Incriment(1) Else AddFail("Management: Management Plan", Result.FailReason, PatientRow) : PatientRow("Scr_ManagementPlan") = "Fail"

            Result = DoDateAudit("Alcohol Consumption", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("Alcohol"), False, True)
            If Result.ResultDate = Nothing Then
                NextAppointment = Now.AddMonths(-1)
            Else
                If Result.ResultDate > lastAppointment Then lastAppointment = Result.ResultDate
                PatientRow("Last_Alcohol") = Result.ResultDate
                If Result.ResultDate.AddMonths(12) < NextAppointment Then NextAppointment = Result.ResultDate.AddMonths(12)
            End If
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_Alcohol") = "Pass" : groupCount.ScrAlcohol.Incriment(1) Else AddFail("Management: Alcohol Consumption", Result.FailReason, PatientRow) : PatientRow("Scr_Alcohol") = "Fail"

            ' The flag of the latest albumin code becomes AlbuminStage. With no code, AlbuminStage
            ' stays 1, which also exempts ACE/A2 below.
            Result = DoDateAudit("Albumin Excretion Stage", FifteenStart, AuditEnd, PatientNode, PatientsReadcodes, readcodes.GetWhere("Albumin"), True, True)
            If Result.pass Then ScreeningItemsPassed += 1 : PatientRow("Scr_Albumin") = "Pass" : groupCount.ScrAlbuminExcretion.Incriment(1) Else AddFail("Management: Albumin Excretion Stage", Result.FailReason, PatientRow) : PatientRow("Scr_Albumin") = "Fail"

            Dim AlbuminStage As Integer = 1
            If Result.ReadCode <> "" Then AlbuminStage = readcodes.GetFlag(Result.ReadCode)

            Dim aceRaes As New AuditResult
            Dim aceNots As New AuditResult
            Dim a2raes As New AuditResult

            ' Stage 1 makes ACE/A2 not required. aceRaes.pass is set directly and Exclude_ACE/A2
            ' is flagged, so the combined test below passes without looking at any drug codes.
            If AlbuminStage = 1 Then
                aceRaes.pass = True
                Dim aceRaeReason As String = "Urine Protein Normal"
                Dim aceRaeReadcode As String = "Read code: " & Result.ReadCode
                If Result.ReadCode = "" Then
                    aceRaeReason = "Albumin Excretion Stage not recorded"
                    aceRaeReadcode = "If albumin excretion stage is not urine protein normal then ACE or Angiotension II use must be recorded," & vbCrLf & _
                                     "if neither is used then contraindication, intolerance or patient declined must be recorded for both drugs."
                End If

                addNode(PatientNode, TreeIcon.valid_date, "ACE / Angiotensin II Use not required: " & aceRaeReason, aceRaeReadcode, "ACE / Angiotensin II Use", Color.DarkGray, Nothing)
                PatientRow("Exclude_ACE/A2") = True
            Else
                ' Only the newest ACE/A2 code is tested against the window. Its date and code are
                ' kept even when it falls outside, so the failure text can cite them.
                readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("ACE/A2"), "StartDate DESC")
                If readcodeRows.Length > 0 Then
                    aceRaes.ResultDate = CDate(readcodeRows(0)("StartDate")).Date
                    aceRaes.ReadCode = CStr(readcodeRows(0)("ReadCode"))
                    If aceRaes.ResultDate >= FifteenStart And aceRaes.ResultDate <= AuditEnd Then
                        aceRaes.pass = True
                        aceRaes.ResultNode = addNode(PatientNode, TreeIcon.valid_date, aceRaes.ResultDateString & " - Treated with " & readcodes.GetDescription(aceRaes.ReadCode), "Read code: " & aceRaes.ReadCode, "ACE/A2", Color.DarkGreen, Nothing)
                    End If
                End If

                If Not aceRaes.pass Then
                    readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("ACEnot"), "StartDate DESC")
                    ' AceNode collects the two contraindication nodes. It is attached under the
                    ' patient only when both the ACE and Angiotensin II reasons pass.
                    Dim AceNode As New TreeNode
                    AceNode.Tag = pInfo.Clone
                    If readcodeRows.Length > 0 Then
                        aceNots.ResultDate = CDate(readcodeRows(0)("StartDate")).Date
                        aceNots.ReadCode = CStr(readcodeRows(0)("ReadCode"))
                        If aceNots.ResultDate >= FifteenStart And aceNots.ResultDate <= AuditEnd Then
                            aceNots.pass = True
                            aceNots.ResultNode = addNode(AceNode, TreeIcon.valid_date, aceNots.ResultDateString & " - ACE Inhibitor " & readcodes.GetDescription(aceNots.ReadCode), "Read code: " & aceNots.ReadCode, "Reason for not using ACE Inhibitor", Color.DarkGreen, Nothing)
                        End If
                    End If

                    readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("A2not"), "StartDate DESC")
                    If readcodeRows.Length > 0 Then
                        Dim daterecorded As Date = CDate(readcodeRows(0)("StartDate")).Date
                        a2raes.ResultDate = daterecorded
                        a2raes.ReadCode = CStr(readcodeRows(0)("ReadCode"))
                        If daterecorded >= FifteenStart And daterecorded <= AuditEnd Then
                            a2raes.pass = True
                            a2raes.ResultNode = addNode(AceNode, TreeIcon.valid_date, daterecorded.ToString("dd/MM/yyyy") & " - Angiotensin II antagonist " & readcodes.GetDescription(CStr(readcodeRows(0)("ReadCode"))), "Read code: " & readcodeRows(0)("ReadCode"), "Reason for not using Angiotensin II antagonist", Color.DarkGreen, Nothing)
                        End If
                    End If

                    If aceNots.pass And a2raes.pass Then
                        ' Both passes guarantee that each block above added one child to AceNode,
                        ' so indexes 0 and 1 exist.
                        addNode(PatientNode, TreeIcon.valid_date, "ACE / Angiotensin II Use", AceNode.Nodes(0).Text & vbCrLf & AceNode.Nodes(1).Text & vbCrLf & vbCrLf & "Expand for details", "ACE / Angiotensin II Use", Color.DarkGreen, AceNode)
                    End If

                End If
            End If

            ' In VB, And binds tighter than Or, so this reads as aceRaes.pass Or (aceNots.pass And
            ' a2raes.pass). Treatment alone is enough; otherwise both reasons for not using the
            ' drugs are needed.
            If aceRaes.pass Or aceNots.pass And a2raes.pass Then
                ScreeningItemsPassed += 1
                PatientRow("Scr_ACE/A2") = "Pass"
                groupCount.ScrACEorARB.Incriment(1)
            Else
                Dim failReason As String = ""
                ' Every record found is listed in the failure tooltip with its last date,
                ' including records outside the window, to show why they did not count.
                If aceRaes.ResultDate <> Nothing Then failReason = "Treated with " & readcodes.GetDescription(aceRaes.ReadCode) & " last recorded on " & aceRaes.ResultDateString
                If aceNots.ResultDate <> Nothing Then
                    If failReason <> "" Then failReason &= vbCrLf
                    failReason &= "Reason for not using ACE: " & readcodes.GetDescription(aceNots.ReadCode) & " last recorded on " & aceNots.ResultDateString
                End If
                If a2raes.ResultDate <> Nothing Then
                    If failReason <> "" Then failReason &= vbCrLf
                    failReason &= "Reason for not using Angiotensin II: " & readcodes.GetDescription(a2raes.ReadCode) & " last recorded on " & a2raes.ResultDateString
                End If
                addNode(PatientNode, TreeIcon.alert, "ACE / Angiotensin II Use: Not recorded", failReason & vbCrLf & vbCrLf & "Treatment with either ACE Inhibitor or Angiotensin II must be recorded, if neither is used" & vbCrLf & "then contraindication, intolerance or patient declined must be recorded for both drugs." & vbCrLf & "This is required since " & FifteenStart.ToString("dd/MM/yyyy"), "ACE / Angiotensin II Use", Color.Red, Nothing)
                PatientRow("Scr_ACE/A2") = "Fail"
                AddFail("Management: ACE / Angiotensin II Use", "Treatment with either ACE Inhibitor or Angiotensin II must be recorded, if not then the reason they are not used must be recorded for both drugs. This is required since " & FifteenStart.ToString("dd/MM/yyyy"), PatientRow)
            End If

            ' Outcome checks never change ScreeningItemsPassed. OutcomePassed can reach at most
            ' three: blood pressure, cholesterol and HbA1c.
            addNode(PatientNode, TreeIcon.folder_ok, "Outcomes", "", "", Color.Blue, Nothing)

            Dim BPnode As TreeNode = PatientNode.Nodes.Add("Blood pressure")
            Dim BPinfo As TreeInfo = pInfo.Clone
            BPnode.Tag = BPinfo

            Dim SystolicResult As AuditResult
            ' The value audit is given a threshold of 140 for systolic here and 80 for diastolic
            ' below. Each failure is reported separately, but the blood pressure outcome counts
            ' once.
            SystolicResult = DoValueAudit("Systolic", BPnode, PatientsReadcodes, readcodes.GetWhere("BP", 1), 140, False, False, "")

            Dim DiastolicResult As AuditResult
            DiastolicResult = DoValueAudit("Diastolic", BPnode, PatientsReadcodes, readcodes.GetWhere("BP", 2), 80, False, False, "")


            If Not SystolicResult.pass Then AddFail("Outcome criteria: Systolic blood pressure", SystolicResult.FailReason, PatientRow)
            If Not DiastolicResult.pass Then AddFail("Outcome criteria: Diastolic blood pressure", DiastolicResult.FailReason, PatientRow)

            ' A negative DecimalValue marks a missing reading, as with the -1 used for HbA1c
            ' below. Both readings are shown only when both are non-negative.
            If SystolicResult.DecimalValue >= 0 And DiastolicResult.DecimalValue >= 0 Then
                BPnode.Text = "Blood pressure: " & SystolicResult.DecimalValue.ToString("0") & "/" & DiastolicResult.DecimalValue.ToString("0")
            Else
                BPnode.Text = "Blood pressure: value not recorded"
            End If

            ' Requires both value audits to have returned a ResultNode, since its Text is read
            ' without a check.
            BPinfo.ToolTipText = SystolicResult.ResultNode.Text & vbCrLf & DiastolicResult.ResultNode.Text & vbCrLf & vbCrLf & "Expand for details"
            BPinfo.ToolTipTitle = "Blood pressure"

            ' The blood pressure outcome passes only when systolic and diastolic both pass. Either
            ' failure turns the grouped node red.
            If SystolicResult.pass And DiastolicResult.pass Then
                BPnode.ImageIndex = TreeIcon.valid_date
                BPnode.SelectedImageIndex = TreeIcon.valid_date
                BPnode.ForeColor = Color.DarkGreen
                OutcomePassed += 1
                PatientRow("Outcome_BP") = "Pass"
                groupCount.OutcomeBloodPressure.Incriment(1)
            Else
                BPnode.ImageIndex = TreeIcon.alert
                BPnode.SelectedImageIndex = TreeIcon.alert
                BPnode.ForeColor = Color.Red
                PatientRow("Outcome_BP") = "Fail"
            End If

            ' Total cholesterol is audited against a threshold of 5, and " mmol/l" is passed as
            ' the display suffix.
            Result = DoValueAudit("Total Cholesterol Level", PatientNode, PatientsReadcodes, readcodes.GetWhere("TotChol"), 5, False, False, " mmol/l")
            If Result.pass Then
                OutcomePassed += 1
                PatientRow("Outcome_Cholesterol") = "Pass"
                groupCount.OutcomeCholseterol.Incriment(1)
            Else
                AddFail("Outcome criteria: Total Cholesterol Level", Result.FailReason, PatientRow)
                PatientRow("Outcome_Cholesterol") = "Fail"
            End If

            ' The HbA1c outcome is built here without a shared helper. DecimalValue starts at -1
            ' as the "no valid value" marker tested below.
            Result = New AuditResult
            readcodeRows = PatientsReadcodes.Select(readcodes.GetWhere("HbA1c"), "StartDate DESC")
            Result.DecimalValue = -1
            If readcodeRows.Length > 0 Then
                Dim HbA1CReadcode As RCData.ReadcodesRow
                Dim Value As Decimal
                ' Walks the rows newest first and stops at the first one dated before
                ' FifteenStart. Within the window it takes the first positive value, so an empty
                ' newest entry is skipped in favour of an older valid one in the window. Each row
                ' must be an RCData.ReadcodesRow for the loop variable cast.
                For Each HbA1CReadcode In readcodeRows
                    Value = GetDecimalValue(HbA1CReadcode.Value)
                    If HbA1CReadcode.StartDate.Date >= FifteenStart Then
                        If Value > 0 Then
                            Result.DecimalValue = Value
                            Result.ResultDate = HbA1CReadcode.StartDate.Date
                            Result.ReadCode = HbA1CReadcode.Readcode
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Next
                If Result.DecimalValue > 0 Then
                    Dim threshold As Integer = readcodes.GetFlag(Result.ReadCode)
                    Dim Suffix As String = ""
                    Dim PassValue As Decimal
                    ' A code flag of 1 means mmol/mol with a limit of 59; anything else means
                    ' percent with a limit of 7.5. A value equal to the limit passes. For example,
                    ' 62 with flag 1 fails, while 7.2 under another flag passes.
                    If threshold = 1 Then
                        Suffix = "mmol/mol"
                        PassValue = 59
                    Else
                        Suffix = "%"
                        PassValue = 7.5D
                    End If

                    If Result.DecimalValue <= PassValue Then
                        Result.ResultNode = addNode(PatientNode, TreeIcon.valid_date, Result.ResultDate.ToString("dd/MM/yyyy") & " - HbA1c Level: " & Result.DecimalValue & " " & Suffix, "Read code: " & Result.ReadCode, "HbA1c Level", Color.DarkGreen, Nothing)
                        Result.pass = True
                    Else
                        Result.ResultNode = addNode(PatientNode, TreeIcon.alert, Result.ResultDateString & " - HbA1c Level: " & Result.DecimalValue & Suffix, "HbA1c level must be below or equal to 7.5% or 59 mmol/mol" & vbCrLf & "Last HbA1c level: " & Result.DecimalValue & Suffix & vbCrLf & "Recorded on " & Result.ResultDate.ToString("dd-MM-yyyy") & vbCrLf & "Read code: " & Result.ReadCode, "HbA1c Level", Color.Red, Nothing)
                        Result.FailReason = "The most recent result was " & Result.DecimalValue & Suffix & ", to meet the outcome standard this value must be below or equal to " & PassValue & Suffix & " to pass"
                    End If
                Else
                    ' No positive value was found in the window, so the newest row decides the
                    ' message. If that row is inside the window, an entry exists but its value is
                    ' empty or invalid. Otherwise nothing has been recorded since FifteenStart.
                    Result.pass = False
                    Result.ReadCode = CStr(readcodeRows(0)("ReadCode"))
                    Result.ResultDate = CDate(readcodeRows(0)("StartDate")).Date
                    Result.value = ""
                    If Result.ResultDate >= FifteenStart Then ' last result available empty
                        Dim NodeTExt As String
                        If readcodeRows(0)("Value") = "" Then
                            NodeTExt = "Last result recorded on " & Format(readcodeRows(0)("StartDate"), "dd/MM/yyyy") & vbCrLf & "No result was entered" & vbCrLf & "Read code: " & Result.ReadCode
                        Else
                            NodeTExt = "Last result recorded on " & Format(readcodeRows(0)("StartDate"), "dd/MM/yyyy") & vbCrLf & "Value recorded: " & readcodeRows(0)("Value") & vbCrLf & "Read code: " & Result.ReadCode
                        End If
                        Result.ResultNode = addNode(PatientNode, TreeIcon.alert, "Last recorded result for HbA1c level is not a valid value", NodeTExt, "HbA1c Level", Color.Red, Nothing)
                        Result.FailReason = "No valid value could be found. To meet the outcome standard the most recent result must be below or equal to 7.5% or 59 mmol/mol"
                    Else
                        Result.ResultNode = addNode(PatientNode, TreeIcon.alert, "HbA1c level not recorded since " & FifteenStart.ToString("dd/MM/yyyy"), "Last result recorded on " & Result.ResultDateString, "HbA1c Level", Color.Red, Nothing)
                        Result.FailReason = "Must be recorded within 15 months of the audit date, last recorded on " & Result.ResultDateString
                    End If
                End If
            Else
                Result.ResultNode = addNode(PatientNode, TreeIcon.alert, "HbA1c Level not recorded", "No results recorded ever", "HbA1c Level", Color.Red, Nothing)
                Result.FailReason = "No results recorded"
            End If
            If Result.pass Then
                OutcomePassed += 1
                PatientRow("Outcome_HbA1c") = "Pass"
                groupCount.OutcomeHbA1c.Incriment(1)
            Else
                AddFail("Outcome criteria: HbA1c Level", Result.FailReason, PatientRow)
                PatientRow("Outcome_HbA1c") = "Fail"
            End If


            Dim progress As String = ""

            Dim OutcomesPass As Boolean = False
            ' All three outcomes must pass for OutcomesPass. This only affects which icon is
            ' chosen below, not the claim amount.
            If OutcomePassed = 3 Then OutcomesPass = True

            PatientRow("ScreeningItemsPassed") = ScreeningItemsPassed
            PatientRow("OutcomesPassed") = OutcomePassed

            ' Out of sixteen possible points, 15 or more claims 50 and 11 to 14 claims 25 with
            ' force-claim allowed. Fewer than 11 gives no claim but still allows a forced claim.
            ' For example, a patient failing feet and ACE/A2 scores 14 and claims 25.
            If ScreeningItemsPassed >= 15 Then
                AddClaim(PatientRow, StartDate, statusDescription, 50, 0, 0)
                groupCount.ScreeningFull.Incriment(1)
                If OutcomesPass Then
                    PatientNode.ImageIndex = TreeIcon.warning
                    PatientNode.SelectedImageIndex = TreeIcon.warning
                Else
                    PatientNode.ImageIndex = TreeIcon.valid
                    PatientNode.SelectedImageIndex = TreeIcon.valid
                End If
            ElseIf ScreeningItemsPassed >= 11 Then
                pInfo.AllowForceClaim = True
                AddClaim(PatientRow, StartDate, statusDescription, 25, 0, 0)
                groupCount.ScreeningPart.Incriment(1)
                If OutcomesPass Then
                    PatientNode.ImageIndex = TreeIcon.partial_working
                    PatientNode.SelectedImageIndex = TreeIcon.partial_working
                Else
                    PatientNode.ImageIndex = TreeIcon.partialy_working
                    PatientNode.SelectedImageIndex = TreeIcon.partialy_working
                End If
            Else
                pInfo.AllowForceClaim = True
                groupCount.ScreeningFail.Incriment(1)
                If OutcomesPass Then
                    PatientNode.ImageIndex = TreeIcon.not_working
                    PatientNode.SelectedImageIndex = TreeIcon.not_working
                Else
                    PatientNode.ImageIndex = TreeIcon.invalid
                    PatientNode.SelectedImageIndex = TreeIcon.invalid
                End If
            End If

            ' The next appointment is rounded down to the first of its month, then clamped to no
            ' earlier than the first of last month. Both the overdue marker and any long-overdue
            ' due date end up on the first of last month.
            NextAppointment = New Date(NextAppointment.Year, NextAppointment.Month, 1)
            If NextAppointment < New Date(Now.AddMonths(-1).Year, Now.AddMonths(-1).Month, 1) Then NextAppointment = New Date(Now.AddMonths(-1).Year, Now.AddMonths(-1).Month, 1)
            ' Last_Seen_On is written only when at least one dated check found a result. It holds
            ' the latest date across all of them.
            If lastAppointment <> Nothing Then PatientRow("Last_Seen_On") = lastAppointment
            PatientRow("Next_Appointment") = New Date(NextAppointment.Year, NextAppointment.Month, 1)

            Dim TextPrefix As String = ""
            ' Single-digit scores get two leading spaces, so node texts with one-digit and
            ' two-digit counts line up.
            If ScreeningItemsPassed >= 10 Then
                TextPrefix = ScreeningItemsPassed & ", " & OutcomePassed
            Else
                TextPrefix = "  " & ScreeningItemsPassed & ", " & OutcomePassed
            End If
            PatientNode.Text = TextPrefix & " - " & pInfo.NodeText(Date.MinValue, "")
            pInfo.ToolTipText = NodeDescription & vbCrLf & "Screening items passed: " & ScreeningItemsPassed & vbCrLf & "Outcomes passed: " & OutcomePassed

            PatientNode.ForeColor = Color.BlueViolet
            ' Only included patients are registered through nodes.addNode. The returned id is
            ' stored on the row as NodeID.
            PatientRow("NodeID") = nodes.addNode(PatientNode)

        Else ' not included
            ' Excluded patients are placed under Exclusions with no counters, no claim, no
            ' appointment columns and no NodeID.
            PatientNode.ForeColor = Color.DarkGray
            PatientNode.Text = pInfo.NodeText(Date.MinValue, "")
            Exclusions.Nodes.Add(PatientNode)
        End If

        Return Included
    End Function
End Class
