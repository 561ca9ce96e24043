' Turns the audit state already held on this instance into reports for one enhanced service.
' CompleteAudit reads four count sets: one for all patients and one for each care group. From them
' it writes, in order, summary rows, per-criterion pass/fail rows, payment figures, a budget
' comparison and an icon legend, and finally records four financial entries. DebugPatient rebuilds
' each screening and outcome criterion for one patient from their coded records and prescriptions,
' listing the events that decide each result. LocalNodes builds the patient tree, split into three
' care groups, and appends exclusions.
Imports EScroSVNew
Imports System.Data
Imports System.Windows.Forms

Partial Public Class hi_Diabetes
    Inherits EnhancedService
    ''' <summary>
    ''' Output order matters because each AddSummary, AddCriteria, AddMoney and AddIcon call appends
    ''' under the most recent heading-only call. The four payment variables are computed inside the
    ''' With block and reused afterwards for the financial records.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        Dim Screening, OutcomesNonInsulin, OutcomesInsFull, OutcomesInsSharedCare, outcomesPerc As Decimal
        ' Each payment stays at zero when its group is empty or falls in the lowest band, so the
        ' "<40%" and "<30%" rows report zero and the financial records still receive a value.
        Screening = 0
        OutcomesNonInsulin = 0
        OutcomesInsFull = 0
        OutcomesInsSharedCare = 0
        ' A zero budget means none is set, and the annual budget comparison further down is then
        ' skipped.
        Dim incomeAvailable As Decimal = SVToolMain.ServiceControls.getBudget("Diabetes")
        With output
            .AddSummary("Diabetics not on Insulin")
            .AddSummary("Number of patients in this group", NotOnInsulinCounts.Patients.Value)
            ' Detail rows are written only for a non-empty group, so an empty group shows just its
            ' heading and a patient count of zero.
            If NotOnInsulinCounts.Patients.Value > 0 Then
                .AddSummary("Number of patients achieving a full pass for screening", NotOnInsulinCounts.ScreeningFull.Value)
                .AddSummary("Number of patients achieving a lower pass for screening", NotOnInsulinCounts.ScreeningPart.Value)
                .AddSummary("Number of patients failing on screening", NotOnInsulinCounts.ScreeningFail.Value)
                .AddSummary("Total outcome items passed", NotOnInsulinCounts.TotalOutcomesPassed)
                ' The 0.6 passed alongside the percentage matches the 60% band that decides the
                ' not-on-insulin outcome payment below.
                .AddSummary("Percentage of outcomes passed", NotOnInsulinCounts.PercentageOutcomesPassed, 0.6D)
            End If
            .AddSummary("Insulin Dependant Diabetics on Practice Programme")
            .AddSummary("Number of patients in this group", InsulinFullCareCounts.Patients.Value)
            If InsulinFullCareCounts.Patients.Value > 0 Then
                .AddSummary("Number of patients achieving a full pass for screening", InsulinFullCareCounts.ScreeningFull.Value)
                .AddSummary("Number of patients achieving a lower pass for screening", InsulinFullCareCounts.ScreeningPart.Value)
                .AddSummary("Number of patients failing on screening", InsulinFullCareCounts.ScreeningFail.Value)
            End If
            .AddSummary("Insulin Dependant Diabetics on Shared Care Programme")
            .AddSummary("Number of patients in this group", InsulinSharedCareCounts.Patients.Value)
            If InsulinSharedCareCounts.Patients.Value > 0 Then
                .AddSummary("Number of patients achieving a full pass for screening", InsulinSharedCareCounts.ScreeningFull.Value)
                .AddSummary("Number of patients achieving a lower pass for screening", InsulinSharedCareCounts.ScreeningPart.Value)
                .AddSummary("Number of patients failing on screening", InsulinSharedCareCounts.ScreeningFail.Value)
            End If
            'confidence interval correction
            Dim uplift As Decimal = Decimal.Round(UpliftedValue(InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value), 2)
            Dim totalInsDep As Integer = InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value
            .AddSummary("Insulin Dependant Diabetics - Outcomes")
            .AddSummary("Total number of insulin dependant diabetics", totalInsDep)
            ' This stays at zero when there are no insulin-dependent patients, which also keeps
            ' the division below from running on a zero denominator.
            outcomesPerc = 0
            If totalInsDep > 0 Then
                .AddSummary("Total outcome items passed", InsulinFullCareCounts.TotalOutcomesPassed + InsulinSharedCareCounts.TotalOutcomesPassed)
                ' Each patient has three outcome items, so the denominator is patients times
                ' three. Example: 10 patients with 21 items passed gives 21 / 30 = 0.70.
                outcomesPerc = (InsulinFullCareCounts.TotalOutcomesPassed + InsulinSharedCareCounts.TotalOutcomesPassed) / (totalInsDep * 3)
                Dim uplifted As Decimal = outcomesPerc + uplift
                ' The cap keeps the corrected figure at or below 100%. Example: 0.97 plus an
                ' uplift of 0.05 is held at 1.
                If uplifted > 1 Then uplifted = 1
                .AddSummary("Percentage of outcomes passed", outcomesPerc, 0.55D)
                ' The CIC row appears only when the uplift actually raised the figure. With a zero
                ' uplift, or an unadjusted figure already at 1, no row is added.
                If uplifted > outcomesPerc Then .AddSummary("CIC adjustment", uplifted, 0.55D, _
                    "Confidence Interval Correction" & vbNewLine & vbNewLine & "Due to the small number of insulin dependant patients in your practice an adjustment of +" & _
                    (uplift * 100).ToString("0") & "%" & vbNewLine & _
                    "has been applied to your achieved percentage of outcomes to compensate for any statistical" & vbNewLine & _
                    "variations that may occur as a result of the small sample size. This uplifted figure will be" & vbNewLine & _
                    "used to determine the payment level for outcomes for this group of patients.")
            End If

            ' Each criterion row gives the number passed and takes the failures as the rest of
            ' counts.Patients. The arithmetic therefore treats every patient in counts as assessed
            ' on every listed item.
            .AddCriteria("Screening")
            .AddCriteria("Locus of Care", counts.ScrLocusOfCare, counts.Patients - counts.ScrLocusOfCare)
            .AddCriteria("Ethnicity", counts.ScrEthnicity, counts.Patients - counts.ScrEthnicity)
            .AddCriteria("BMI", counts.ScrBMI, counts.Patients - counts.ScrBMI)
            .AddCriteria("Blood Pressure", counts.ScrBloodPressure, counts.Patients - counts.ScrBloodPressure)
            .AddCriteria("HbA1c", counts.ScrHbA1c, counts.Patients - counts.ScrHbA1c)
            .AddCriteria("Smoking Status", counts.ScrSmokingStatus, counts.Patients - counts.ScrSmokingStatus)
            .AddCriteria("eGFR", counts.ScreGFR, counts.Patients - counts.ScreGFR)
            .AddCriteria("Total Cholesterol", counts.ScrCholesterol, counts.Patients - counts.ScrCholesterol)
            .AddCriteria("Urinary Microalbumin", counts.ScrMicroalbumin, counts.Patients - counts.ScrMicroalbumin)
            .AddCriteria("Foot Screening", counts.ScrFootScreening, counts.Patients - counts.ScrFootScreening)
            .AddCriteria("ACE / ARB", counts.ScrACEorARB, counts.Patients - counts.ScrACEorARB)
            .AddCriteria("Patient Care Plan", counts.ScrManagementPlan, counts.Patients - counts.ScrManagementPlan)
            .AddCriteria("Alcohol Intake", counts.ScrAlcohol, counts.Patients - counts.ScrAlcohol)
            .AddCriteria("Current Treatment", counts.ScrCurrentTreatment, counts.Patients - counts.ScrCurrentTreatment)
            .AddCriteria("Albumin Excretion Stage", counts.ScrAlbuminExcretion, counts.Patients - counts.ScrAlbuminExcretion)
            .AddCriteria("Smoking Cessation", counts.ScrSmokingCessation, counts.Patients - counts.ScrSmokingCessation)
            ' These are the same three outcome items behind the times-three denominator used
            ' above.
            .AddCriteria("Outcomes")
            .AddCriteria("Blood pressure", counts.OutcomeBloodPressure, counts.Patients - counts.OutcomeBloodPressure)
            .AddCriteria("Total Cholesterol", counts.OutcomeCholseterol, counts.Patients - counts.OutcomeCholseterol)
            .AddCriteria("HbA1c", counts.OutcomeHbA1c, counts.Patients - counts.OutcomeHbA1c)
            .AddMoney("Screening", True)
            ' Screening pays 50 per full pass and 25 per lower pass. Example: 8 full and 4 lower
            ' passes give 400 + 100 = 500. Converting to Decimal keeps the sums in decimal
            ' arithmetic.
            Screening = New Decimal(counts.ScreeningFull) * 50 + New Decimal(counts.ScreeningPart) * 25
            .AddMoney("Total income currently available for screening", Screening)
            ' If every failing patient reached a lower pass, each would add 25.
            .AddMoney("Possible additional income if all patients achieve a lower pass", New Decimal(counts.ScreeningFail) * 25, True)
            ' For everyone to reach a higher pass, each failure would add 50 and each lower pass
            ' would add 25, the gap between the two rates.
            .AddMoney("Possible additional income if all patients achieve a higher pass", New Decimal(counts.ScreeningFail) * 50 + New Decimal(counts.ScreeningPart) * 25, True)
            .AddMoney("Outcomes", True)
            ' No uplift is applied to this group; its own unadjusted percentage picks the band.
            ' Example: 20 patients at 0.45 falls in the 40–59% band and pays 20 × 37.5 = 750.
            If NotOnInsulinCounts.Patients.Value > 0 Then
                Dim notInsP As Decimal = NotOnInsulinCounts.PercentageOutcomesPassed
                If notInsP >= 0.6D Then
                    OutcomesNonInsulin = 50 * New Decimal(NotOnInsulinCounts.Patients.Value)
                    .AddMoney("Patients not on insulin" & vbNewLine & "(band 60%+)", OutcomesNonInsulin)
                ElseIf notInsP >= 0.4D Then
                    OutcomesNonInsulin = 37.5D * New Decimal(NotOnInsulinCounts.Patients.Value)
                    .AddMoney("Patients not on insulin" & vbNewLine & "(band 40-59%)", OutcomesNonInsulin)
                Else
                    ' A row is still written for the lowest band so the report shows it, carrying
                    ' the zero set at the start.
                    .AddMoney("Patients not on insulin" & vbNewLine & "(band <40%)", OutcomesNonInsulin)
                End If
            End If
            ' The band comes from the combined, uplifted percentage of both insulin groups, not
            ' from this group alone. A non-zero count here guarantees the combined total was
            ' non-zero, so that percentage was calculated. Example: 6 patients at an uplifted 0.50
            ' falls in the 45–54% band and pays 6 × 110.5 = 663.
            If InsulinFullCareCounts.Patients.Value > 0 Then
                Dim uplifted As Decimal = outcomesPerc + uplift
                If uplifted > 1 Then uplifted = 1
                ' The bands are checked from highest to lowest, so the first threshold met sets
                ' the rate.
                If uplifted >= 0.55D Then
                    OutcomesInsFull = 130 * New Decimal(InsulinFullCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on practice prog. (band 55%+)", OutcomesInsFull)
                ElseIf uplifted >= 0.45D Then
                    OutcomesInsFull = 110.5D * New Decimal(InsulinFullCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on practice prog. (band 45-54%)", OutcomesInsFull)
                ElseIf uplifted >= 0.3D Then
                    OutcomesInsFull = 49.4D * New Decimal(InsulinFullCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on practice prog. (band 30-44%)", OutcomesInsFull)
                Else
                    .AddMoney("Insulin dependant patients on practice prog. (band <30%)", OutcomesInsFull)
                End If
            End If
            ' This uses the same combined uplifted percentage and band edges as the practice
            ' programme group, but lower per-patient rates. Example: 4 patients at exactly 0.30
            ' land in the 30–44% band and pay 4 × 5.7 = 22.8.
            If InsulinSharedCareCounts.Patients.Value > 0 Then
                Dim uplifted As Decimal = outcomesPerc + uplift
                If uplifted > 1 Then uplifted = 1
                If uplifted >= 0.55D Then
                    OutcomesInsSharedCare = 15 * New Decimal(InsulinSharedCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on shared care (band 55%+)", OutcomesInsSharedCare)
                ElseIf uplifted >= 0.45D Then
                    OutcomesInsSharedCare = 12.75D * New Decimal(InsulinSharedCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on shared care (band 45-54%)", OutcomesInsSharedCare)
                ElseIf uplifted >= 0.3D Then
                    OutcomesInsSharedCare = 5.7D * New Decimal(InsulinSharedCareCounts.Patients.Value)
                    .AddMoney("Insulin dependant patients on shared care (band 30-44%)", OutcomesInsSharedCare)
                Else
                    .AddMoney("Insulin dependant patients on shared care (band <30%)", OutcomesInsSharedCare)
                End If
            End If
            ' grandTotal is the same sum that is reported as the total payment just below. It is
            ' kept so the budget comparison uses the same figure.
            Dim grandTotal As Decimal = Screening + OutcomesNonInsulin + OutcomesInsFull + OutcomesInsSharedCare
            .AddMoney("Total", True)
            .AddMoney("Total payment available for Diabetes", Screening + OutcomesNonInsulin + OutcomesInsFull + OutcomesInsSharedCare)
            .AddMoney("Budget", True)
            .AddMoney("Annual Budget", incomeAvailable)
            ' The budget comparison is skipped when no budget is set, since comparing against zero
            ' would mean nothing.
            If incomeAvailable <> Decimal.Zero Then .AddAnnualBudget(grandTotal, incomeAvailable)
            .AddIcon("Patients")
            ' The legend puts 15 or 16 screening items as a full pass and 11 to 14 as a lower
            ' pass.
            .AddIcon(SVToolMain.TreeIcon.CriteriaPassedAllCriteriaPassedTwelveMonths, "15 or 16 screening items passed", "")
            .AddIcon(SVToolMain.TreeIcon.CriteriaPassedTwelveMonths, "11 to 14 screening items passed", "")
            .AddIcon(SVToolMain.TreeIcon.OutcomePassed, "All 3 outcomes passed", "")
            .AddIcon(SVToolMain.TreeIcon.PatientFailed, "Failed screening and less than 3 outcomes", "")
            .AddIcon("Criteria")
            .AddIcon(SVToolMain.TreeIcon.CriteriaPassed, "Passed", "")
            .AddIcon(SVToolMain.TreeIcon.CriteriaFailed, "Failed", "")
            ' The additional-result icon is listed only while the audit period ends before
            ' EightStart, the date shown in its explanation.
            If SVToolMain.AuditEnd < EightStart Then _
                .AddIcon(SVToolMain.TreeIcon.CriteriaFoundAdditionalResultRequired, "Result found, additional result required", "For six monthly criteria only." & vbNewLine & vbNewLine & _
                    "One result was found which may count towards a pass at the end of the financial year but an additional " & _
                    "result will be required after " & EightStart.ToString("dd/MM/yyyy"))
        End With
        ' Screening is recorded against counts.Claims, while each outcome line is recorded against
        ' its group's patient count. All four receive the same annual budget.
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName & " - Screening", counts.Claims, incomeAvailable, Screening)
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName & " - Outcomes: Diabetics not on insulin", NotOnInsulinCounts.Patients.Value, incomeAvailable, OutcomesNonInsulin)
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName & " - Outcomes: Insulin dependant diabetics on practice programme", InsulinFullCareCounts.Patients.Value, incomeAvailable, OutcomesInsFull)
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName & " - Outcomes: Insulin dependant diabetics on shared care programme", InsulinSharedCareCounts.Patients.Value, incomeAvailable, OutcomesInsSharedCare)
    End Sub

    ''' <summary>
    ''' Single quotes in the key are doubled so the key can be embedded safely in the
    ''' DataTable.Select filter string. Example: O'Neil becomes 'O''Neil'. Each enabled audit row
    ''' for the patient gets its own debug entry, and disabled rows are skipped.
    ''' </summary>
    Public Overrides Sub DebugPatient(ByVal patientKey As String)
        Dim selectedRows() As DataRow = _AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'")
        If selectedRows.Length > 0 Then
            Dim readcodesTable As DataTable = GetPatientsReadcodes(patientKey)
            Dim scriptTable As DataTable = GetPatientsScripts(patientKey)
            For Each row As DataRow In selectedRows
                If CBool(row("Enabled")) Then
                    Dim p As ServiceDebug.DebugPatient = e_PatientDebug.addPatient(patientKey, CDate(row("StartDate")).Date, CStr(row("Readcode")))
                    Dim sixMonthFlag As Boolean = False
                    ' A first diagnosis on or after the start of the year sets the flag passed to
                    ' each six-monthly check below.
                    If CDate(row("FirstDiagnosis")).Date >= SVToolMain.startOfYear Then sixMonthFlag = True

                    ' Scripts are sorted newest first, so the first one in the loop is the most
                    ' recent. The criterion is always marked passed because it only lists the
                    ' prescriptions behind the patient's care group.
                    Dim insulin() As DataRow = scriptTable.Select(Scripts.ScriptQuery("Insulin"), "DateIssued DESC")
                    Dim insC As ServiceDebug.debugCriteria = p.newCriteria("Insulin Script (patient care group)", Scripts.ScriptQuery("Insulin"))
                    insC.passed = True
                    ' A Date set to Nothing holds the default DateTime value. The first script
                    ' seen replaces it, so only the newest script can be labelled current, and
                    ' only if it was issued within six months of the audit end.
                    Dim mostRecent As Date = Nothing
                    For Each script As DataRow In insulin
                        Dim dateIssued As Date = CDate(script("DateIssued"))
                        Dim resultComment As String = ""
                        If mostRecent = Nothing Then
                            mostRecent = dateIssued
                            If dateIssued >= SVToolMain.AuditEnd.AddMonths(-6) Then resultComment = "Current insulin script"
                        End If
                        insC.addEvent(CStr(script("BNFcode")), dateIssued, "", "Script", resultComment)
                    Next

                    'Screening
                    DebugExists("Screening criteria 1: Ethnicity", p, readcodesTable, readcodes.GetWhere("Ethnicity"))
                    DebugSixMonthAudit("Screening criteria 2: BMI", p, readcodesTable, readcodes.GetWhere("BMI"), sixMonthFlag)
                    DebugSixMonthAudit("Screening criteria 3: Blood Pressure", p, readcodesTable, readcodes.GetWhere("BP"), sixMonthFlag)
                    DebugSixMonthAudit("Screening criteria 4: HbA1c", p, readcodesTable, readcodes.GetWhere("HbA1c"), sixMonthFlag)
                    DebugSixMonthAudit("Screening criteria 5: Current Treatment", p, readcodesTable, readcodes.GetWhere("Treatment"), sixMonthFlag)
                    DebugDate("Screening criteria 6: Locus of Care", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("CareTypes"))
                    ' The smoking flag stays at -1 when no smoking status was found. Only a flag
                    ' of 0 requires cessation advice, so any other value, including no record at
                    ' all, passes criterion 8 automatically.
                    Dim smokingResult As EnhancedService.AuditResult = DebugDate("Screening criteria 7: Smoking Status", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("Smoking"))
                    Dim flag As Integer = -1
                    If smokingResult.ReadCode <> "" Then flag = readcodes.GetFlag(smokingResult.ReadCode)
                    If flag = 0 Then
                        DebugDate("Screening criteria 8: Smoking Cessation Advice", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("SmokeCess"))
                    Else
                        Dim crit As ServiceDebug.debugCriteria = p.newCriteria("Screening criteria 8: Smoking cessation advice not required, not current smoker", "")
                        crit.passed = True
                    End If
                    DebugDate("Screening criteria 9: eGFR", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("eGFR"))
                    DebugDate("Screening criteria 10: Total Cholesterol", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("TotChol"))
                    ' Criterion 11 is tried against up to three sources in turn. First the
                    ' UrinMicro codes chosen by the argument 1, then the Albumin codes chosen by
                    ' 3. Only if both fail and the audit runs to the year end, the UrinMicro codes
                    ' chosen by 2 are tried.
                    If Not DebugDate("Screening criteria 11: Urinary Microalbumin Result", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("UrinMicro", 1)).pass Then
                        If Not DebugDate("Screening criteria 11: Urinary Microalbumin Result", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("Albumin", 3)).pass Then
                            If SVToolMain.AuditEnd = SVToolMain.endOfYear Then
                                ' Rows are newest first, so the first entry dated on or before the
                                ' audit end is the only one judged. Entries after it are listed
                                ' without a comment.
                                Dim urineProtein() As DataRow = readcodesTable.Select(readcodes.GetWhere("UrinMicro", 2), "Startdate DESC")
                                Dim test As ServiceDebug.debugCriteria = p.newCriteria("Screening criteria 11: Urinary Microalbumin Result (Urine protein test)", readcodes.GetWhere("UrinMicro", 2))
                                Dim found As Boolean = False
                                For Each row2 As DataRow In urineProtein
                                    Dim theDate As Date = CDate(row2("StartDate")).Date
                                    Dim resultComment As String = ""
                                    If Not found Then
                                        If theDate <= SVToolMain.AuditEnd Then
                                            found = True
                                            ' A qualifying entry must fall within 42 days, six
                                            ' weeks, of the year end. An older latest entry fails
                                            ' the criterion even if earlier entries exist.
                                            If theDate >= SVToolMain.endOfYear.AddDays(-42) And Not test.passed Then
                                                resultComment = "Passed on this entry"
                                                test.passed = True
                                            Else
                                                resultComment = "Failed: More than 6 weeks before financial year end"
                                            End If
                                        End If
                                    End If
                                    test.addEvent(CStr(row2("ReadCode")), theDate, "", CStr(row2("Source")), resultComment)
                                Next
                            End If
                        End If
                    End If
                    ' Any amputation code found passes the foot criterion outright, whatever its
                    ' date, and the three foot checks are not run.
                    If readcodesTable.Select(readcodes.GetWhere("Amputation")).Length > 0 Then
                        Dim amp As ServiceDebug.debugCriteria = p.newCriteria("Screening criteria 12: Foot screening not required, amputee", "")
                        amp.passed = True
                    Else
                        DebugDate("Screening criteria 12a: Foot pulses", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("FootPulse"))
                        DebugDate("Screening criteria 12b: Foot sensation", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("FootSens"))
                        DebugDate("Screening criteria 12c: Foot risk status", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("FootRisk"))
                    End If
                    DebugDate("Screening criteria 13: Management Plan", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("ManPlan"))
                    DebugDate("Screening criteria 14: Alcohol Consumption", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("Alcohol"))
                    ' The flag of the newest albumin excretion stage result decides whether ACE or
                    ' A2 treatment is needed.
                    Dim protResult As EnhancedService.AuditResult = DebugDate("Screening criteria 15: Albumin Excretion Stage", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("Albumin"))
                    ' Without an albumin stage result the flag stays at 1, which is treated as
                    ' normal urine protein, so criterion 16 passes without an ACE/A2 check.
                    Dim urineFlag As Integer = 1
                    If protResult.ReadCode <> "" Then urineFlag = readcodes.GetFlag(protResult.ReadCode)
                    Dim ACEnotNeeded As Boolean = False
                    If urineFlag = 1 Then
                        Dim ACEA2notNeeded As ServiceDebug.debugCriteria = p.newCriteria("Screening criteria 16: ACE/A2 not required, urine protein normal", "")
                        ACEA2notNeeded.passed = True
                    Else
                        ' When no ACE/A2 record is found in the period, the recorded reasons for
                        ' not using ACE and for not using A2 are shown as two separate criteria.
                        If Not DebugDate("Screening criteria 16: ACE/A2", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("ACE/A2")).pass Then
                            DebugDate("Screening criteria 16: reason for not using ACE", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("ACEnot"))
                            DebugDate("Screening criteria 16: reason for not using A2", FifteenStart, SVToolMain.AuditEnd, p, readcodesTable, readcodes.GetWhere("A2not"))
                        End If
                    End If

                    'outcomes
                    DebugValueAudit("Outcome criteria 1a: Systolic Blood pressure value", p, readcodesTable, readcodes.GetWhere("BP", 1), 140)
                    ' The thresholds passed here are 140 systolic, 80 diastolic and 5 for total
                    ' cholesterol. How each is compared against the value is left to
                    ' DebugValueAudit.
                    DebugValueAudit("Outcome criteria 1b: Diastolic Blood pressure value", p, readcodesTable, readcodes.GetWhere("BP", 2), 80)
                    DebugValueAudit("Outcome criteria 2: Total Cholesterol Level", p, readcodesTable, readcodes.GetWhere("TotChol"), 5)
                    Dim hba1cResult As New EnhancedService.AuditResult
                    Dim hba1cCrit As ServiceDebug.debugCriteria = p.newCriteria("HbA1c Level", readcodes.GetWhere("HbA1c"))
                    ' HbA1c is checked here rather than through DebugValueAudit because its cutoff
                    ' depends on the flag of each code. Rows are read newest first.
                    Dim hba1c() As DataRow = readcodesTable.Select(readcodes.GetWhere("HbA1c"), "StartDate DESC")
                    If hba1c.Length > 0 Then
                        Dim resultFound As Boolean = False
                        For Each hb As DataRow In hba1c
                            Dim theDate As Date = CDate(hb("StartDate")).Date
                            Dim theValue As Decimal = GetDecimalValue(CStr(hb("Value")))
                            Dim resultComment As String = ""
                            ' Only the first decisive row sets the result. A row dated before
                            ' FifteenStart ends the search with a fail, because every later row is
                            ' older still.
                            If theDate >= FifteenStart Then
                                If theValue >= 0 Then
                                    Dim criteriaValue As Integer = readcodes.GetFlag(CStr(hb("ReadCode")))
                                    Dim cutoff As Decimal
                                    ' A flag of 1 uses a cutoff of 59 and any other flag uses 7.5.
                                    ' Example: flag 1 with value 62 gives "Failed: 62, over 59",
                                    ' while flag 0 with value 7.2 passes.
                                    If criteriaValue = 1 Then cutoff = 59 Else cutoff = 7.5D
                                    If Not resultFound Then
                                        resultFound = True
                                        If theValue <= cutoff Then
                                            resultComment = "Passed: " & theValue
                                            hba1cCrit.passed = True
                                        Else
                                            resultComment = "Failed: " & theValue & ", over " & cutoff
                                        End If
                                    End If
                                Else
                                    ' A negative value means no usable number was read. The search
                                    ' flag is not set, so the next older row can still decide the
                                    ' result.
                                    If Not resultFound Then resultComment = "Could not identify a decimal value from the read codes extension"
                                End If
                            Else
                                If Not resultFound Then
                                    resultComment = "Failed: recorded more than 15 months before the financial year end"
                                    resultFound = True
                                End If
                            End If
                            hba1cCrit.addEvent(CStr(hb("ReadCode")), theDate, CStr(hb("Value")), CStr(hb("Source")), resultComment)
                        Next
                    End If

                End If
            Next
        End If
        ' The base debug output is always added, even when the patient has no audit rows.
        MyBase.DebugPatient(patientKey)
    End Sub

    Protected Overrides Sub LocalNodes()
        ' The care-group nodes are added first, and Exclusions follows only if it has any
        ' children, so an empty node is never shown.
        FullList()
        If Exclusions.Nodes.Count > 0 Then AddTreeNode(Exclusions)
    End Sub

    ''' <summary>
    ''' Only rows that are both included and enabled are placed, ordered by surname and then
    ''' forename. An insulin row with a LocusOfCareFlag of 1 goes to the practice programme, and any
    ''' other flag value goes to shared care.
    ''' </summary>
    Private Sub FullList()
        Dim NotInsulinDiabeticsNode As New TreeNode("Diabetics not on Insulin")
        Dim InsulinDiabeticsFullNode As New TreeNode("Insulin Dependant Diabetics on practice programme")
        Dim InsulinDiabeticsSharedNode As New TreeNode("Insulin Dependant Diabetics on shared care programme")
        ' Each row places an existing node looked up by its NodeID rather than building a new one.
        For Each row As DataRow In _AuditTable.Select("Included = True AND Enabled = True", "Surname ASC, Forename ASC")
            If CBool(row("OnInsulin")) Then
                If row("LocusOfCareFlag") = 1 Then
                    InsulinDiabeticsFullNode.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
                Else
                    InsulinDiabeticsSharedNode.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
                End If
            Else
                NotInsulinDiabeticsNode.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
            End If
        Next
        ' Group nodes are added in a fixed order, and only when they hold at least one patient.
        If NotInsulinDiabeticsNode.Nodes.Count > 0 Then AddTreeNode(NotInsulinDiabeticsNode)
        If InsulinDiabeticsFullNode.Nodes.Count > 0 Then AddTreeNode(InsulinDiabeticsFullNode)
        If InsulinDiabeticsSharedNode.Nodes.Count > 0 Then AddTreeNode(InsulinDiabeticsSharedNode)
    End Sub
End Class
