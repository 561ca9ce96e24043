''' <summary>
''' The library-style services as AltabexMain builds them, each auditing a few patients' events
''' through the library's audit loop (EnhancedService.RunAudit): their claims (Export), fails,
''' money lines (Financial), tree and Summary; then the loop's own rules.
''' </summary>
Public Class LibraryServiceTests

    <Fact>
    Public Sub AlcoholBIClaimsScreeningAndBriefInterventionAndFailsAMissingFAST()
        ' d is five days into the period. Patient 1 has the value "Score: 5" and a second code the
        ' next day. Patient 2 has only a different trigger. Patient 3 has the value "Score: 0 -
        ' 2".
        Dim form As AltabexMain = NewMainForm("Alcohol Brief Interventions")
        Dim d As Date = SVToolMain.AuditStart.AddDays(5)
        Trigger(form, "1", "9k16.", d, "Score: 5")
        AddEvent(form, "1", "9k1A.", d.AddDays(1))
        Trigger(form, "2", "9O13.", d)
        Trigger(form, "3", "9k16.", d, "Score: 0 - 2")

        Audit(form, form.AlcoholBI)

        ' Lines sorts the Export rows by PatientKey. Patient 1 is paid 5 and 35, patient 3 is paid
        ' 5 and 0, and patient 2 is not claimed.
        Assert.Equal({"1:5:35", "3:5:0"}, Array.ConvertAll(Lines(form, "Export", form.AlcoholBI), Function(r) r("PatientKey") & ":" & CInt(r("Payment1")) & ":" & CInt(r("Payment2"))))
        Assert.Equal("Screening: FAST questionnaire", Assert.Single(Lines(form, "Fails", form.AlcoholBI))("Criteria"))
        ' Income is the sum of the claim payments: 5 + 35 + 5 = 45.
        Assert.Equal(45D, Assert.Single(Lines(form, "Financial", form.AlcoholBI))("Income"))
        ' All three triggered patients are under the root, claimed or not.
        Assert.Equal(3, Root(form.AlcoholBI, "Screening and Brief Intervention").Nodes.Count)
        Assert.Contains("Total patients being claimed for during the submission period: 2" & vbNewLine, form.AlcoholBI.Summary)
        ' Two summary blocks: one with two claims and a fail, the other with one claim and none.
        Assert.Contains("Number of claims during the submission period: 2" & vbNewLine & "Number of claims since 1st April 2014: 2" & vbNewLine & "Number of fails: 1", form.AlcoholBI.Summary)
        Assert.Contains("Number of claims during the submission period: 1" & vbNewLine & "Number of claims since 1st April 2014: 1" & vbNewLine & "Number of fails: 0", form.AlcoholBI.Summary)
    End Sub

    <Fact>
    Public Sub AlcoholUsersCountsTheYearsRegisterAndItsMoneyWithoutClaims()
        ' Patients 1 and 2 join on day 1 of the year; patient 1 also has four codes, one of them
        ' repeated twice more. Patients 3 and 4 joined two years earlier, and only patient 4 has a
        ' later code, 30 days before the year.
        Dim form As AltabexMain = NewMainForm("Alcohol Users")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9k1..", d.AddDays(1))
        For Each code As String In New String() {"E23..", "9NJ1.", "136V.", "661M."}
            AddEvent(form, "1", code, d.AddDays(2))
        Next
        AddEvent(form, "1", "661M.", d.AddDays(5))
        AddEvent(form, "1", "661M.", d.AddDays(8))
        Trigger(form, "2", "9k1..", d.AddDays(1))
        Trigger(form, "3", "9k1..", d.AddYears(-2))
        Trigger(form, "4", "9k1..", d.AddYears(-2))
        AddEvent(form, "4", "9k12.", d.AddDays(-30))

        Audit(form, form.alcoholUsers)

        ' Sorted by key, the included patients are 1, 2 and 3, and only patient 1 passes; patient
        ' 4 is not included.
        Assert.Equal({True, False, False}, Array.ConvertAll(form.AuditDataSet.AlcoholUsersPatients.Select("Included = True", "PatientKey"), Function(r) CBool(r("Pass"))))
        ' No Export or Fails rows: this service yields money but no claims or fails.
        Assert.Empty(Lines(form, "Export", form.alcoholUsers))
        Assert.Empty(Lines(form, "Fails", form.alcoholUsers))
        ' Income is paid per included patient, pass or not: 3 × 213.11 = 639.33.
        Assert.Equal(3 * 213.11D, Assert.Single(Lines(form, "Financial", form.alcoholUsers))("Income"))
        ' Two active and one inactive patient make up the three included.
        Assert.Equal(2, Root(form.alcoholUsers, "Active patients (2)").Nodes.Count)
        Assert.Equal(1, Root(form.alcoholUsers, "Inactive patients (1)").Nodes.Count)
        Assert.Equal("Alcohol Users" & vbNewLine & vbNewLine & "Number of patients on the register during this financial year: 3" & vbNewLine &
                     "Number of active patients: 2" & vbNewLine & "Number of inactive patients: 1", form.alcoholUsers.Summary)
    End Sub

    <Fact>
    Public Sub AnticipatoryCareClaimsCareHomeAssessmentsAndExcludesPatientsDeductedBeforeTheYear()
        ' Patient 1 joins on day 1, with codes on days 2 and 3. Patient 2 has a different trigger
        ' alone. Patient 3 joined a year before and is marked as deducted ten days before the
        ' year.
        Dim form As AltabexMain = NewMainForm("ACPA/Poly/Care Home")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "13FX.", d.AddDays(1))
        AddEvent(form, "1", "8B3V.", d.AddDays(2))
        AddEvent(form, "1", "69D9.", d.AddDays(3))
        Trigger(form, "2", "9b03.", d.AddDays(1))
        ' The deduction is set on the Triggers row that Trigger returns, after it was added to the
        ' table.
        Dim deducted As DataRow = Trigger(form, "3", "8B36.", d.AddYears(-1))
        deducted("IsDeducted") = True
        deducted("DeductionDate") = d.AddDays(-10)

        Audit(form, form.AnticCare)

        Dim claim As DataRow = Assert.Single(Lines(form, "Export", form.AnticCare))
        Assert.Equal("1:Older Patients in Care Home:120", claim("PatientKey") & ":" & claim("ServiceCode") & ":" & CInt(claim("Payment1")))
        ' EventDate is the day-3 event, the later of patient 1's two codes.
        Assert.Equal(d.AddDays(3), claim("EventDate"))
        ' The money line's Service carries a "(Care Home)" suffix, so it is selected directly
        ' rather than through Lines, which matches ServiceName exactly.
        Assert.Equal(120D, Assert.Single(form.RcData.Tables("Financial").Select("Service = 'ACPA/Poly/Care Home (Care Home)'"))("Income"))
        ' Patients 1 and 2 have activity; the deducted patient 3 gets its own root, labelled with
        ' startOfYear.
        Assert.Equal(2, Root(form.AnticCare, "Patients with activity this financial year").Nodes.Count)
        Assert.Equal(1, Root(form.AnticCare, "Patients deducted before " & d.ToString("dd/MM/yyyy")).Nodes.Count)
        Assert.Contains("Number of patients on ACPA register: 1" & vbCrLf & "Number of ACPA/Reviews completed during current financial year: 1", form.AnticCare.Summary)
        Assert.Contains("Number of patients in a Care Home: 1" & vbCrLf & "Number of Valid Frail Elderly Assessments during current financial year: 1", form.AnticCare.Summary)
    End Sub

    <Fact>
    Public Sub ChronicPainCountsTheRegisterAndReferralsOnOrAfterRegistration()
        ' Both patients join ten days into the period. Patient 1 is referred five days later,
        ' patient 2 the day before joining.
        Dim form As AltabexMain = NewMainForm("Chronic Pain")
        Dim d As Date = SVToolMain.AuditStart.AddDays(10)
        Trigger(form, "1", "R00zC", d)
        AddEvent(form, "1", "8H69.", d.AddDays(5))
        Trigger(form, "2", "R00zC", d)
        AddEvent(form, "2", "8H69.", d.AddDays(-1))

        Audit(form, form.Pain)

        ' Register only: no claims or fails are written.
        Assert.Empty(Lines(form, "Export", form.Pain))
        Assert.Empty(Lines(form, "Fails", form.Pain))
        Assert.Equal(2, Root(form.Pain, "Chronic Pain Register").Nodes.Count)
        ' The referral count is 1, so a referral before registration is not counted.
        Assert.Equal("Chronic Pain Management" & vbNewLine & vbNewLine & "Number of patients on the chronic pain register: 2" & vbNewLine &
                     "Number of patients referred to chronic pain management: 1", form.Pain.Summary)
    End Sub

    <Fact>
    Public Sub DVTPaysDopplerResultsWithinAWeekAndFailsReferralsWithout()
        ' AddPatient writes Triggers rows only, with no events. Patients 1 to 3 are referred five
        ' days into the period, with results 7, 1 and 8 days later. Patient 4 is referred before
        ' the period, and patient 5 has a different trigger code.
        Dim form As AltabexMain = NewMainForm("DVT")
        Dim d As Date = SVToolMain.AuditStart.AddDays(5)
        AddPatient(form, "1", "9kg..", d)
        AddEvent(form, "1", "58581", d.AddDays(7))
        AddPatient(form, "2", "9kg..", d)
        AddEvent(form, "2", "58580", d.AddDays(1))
        AddPatient(form, "3", "9kg..", d)
        AddEvent(form, "3", "58580", d.AddDays(8))
        AddPatient(form, "4", "9kg..", SVToolMain.AuditStart.AddDays(-20))
        AddEvent(form, "4", "58581", SVToolMain.AuditStart.AddDays(-18))
        AddPatient(form, "5", "1JH..", d)
        AddEvent(form, "5", "58580", d.AddDays(2))

        Audit(form, form.dvt)

        ' Patient 1 is paid 240 and patient 2 60. Patient 1's result at exactly 7 days pays while
        ' patient 3's at 8 days does not, so a week counts up to 7 days.
        Assert.Equal({"1:240", "2:60"}, Array.ConvertAll(Lines(form, "Export", form.dvt), Function(r) r("PatientKey") & ":" & CInt(r("Payment1"))))
        Assert.Equal("3", Assert.Single(Lines(form, "Fails", form.dvt))("PatientKey"))
        ' The money line is matched by prefix, so a suffix after "DVT" still matches; its income
        ' is 240 + 60 = 300.
        Assert.Equal(300D, Assert.Single(form.RcData.Tables("Financial").Select("Service LIKE 'DVT*'"))("Income"))
        Dim referrals As TreeNodeCollection = Root(form.dvt, "DVT referrals").Nodes
        ' The first two referrals, the paid ones, have image 12; the third has 13.
        Assert.Equal({12, 12, 13}, {referrals(0).ImageIndex, referrals(1).ImageIndex, referrals(2).ImageIndex})
        Assert.Equal(1, Root(form.dvt, "Possible claims recorded using the old trigger read code").Nodes.Count)
        ' Three patients referred but only two results counted: the late result is in neither the
        ' normal nor the abnormal count.
        Assert.Equal("DVT" & vbNewLine & vbNewLine & "Number of patients referred: 3" & vbNewLine & "Number of patients who tested normal: 1" & vbNewLine &
                     "Number of patients who tested abnormal: 1", form.dvt.Summary)
    End Sub

    <Fact>
    Public Sub DiabetesClaimsAFullScreeningAndFailsEachMissingOrStaleItem()
        ' Patient 1 was diagnosed three years before the year and has each of sixteen codes twice,
        ' a day before AuditEnd and six months before it. Patient 2 has one code, 16 months before
        ' AuditEnd.
        Dim form As AltabexMain = NewMainForm("Diabetes")
        Dim diagnosed As Date = SVToolMain.startOfYear.AddYears(-3)
        Trigger(form, "1", "C10F.", diagnosed)
        For Each code As String In New String() {"9i21.", "22K..", "2469.", "42W5.", "137S.", "451F.", "44PH.", "46N4.", "24EB.", "29BB.", "2G5E.", "66AR.", "136V.", "46N1.", "66A4.", "66AP."}
            AddEvent(form, "1", code, SVToolMain.AuditEnd.AddDays(-1))
            AddEvent(form, "1", code, SVToolMain.AuditEnd.AddMonths(-6))
        Next
        Trigger(form, "2", "C10E.", diagnosed)
        AddEvent(form, "2", "66AQ.", SVToolMain.AuditEnd.AddMonths(-16))
        ' A newer diagnosis after the audit end leaves the one in the period audited.
        Trigger(form, "2", "C10E.", SVToolMain.AuditEnd.AddDays(10))

        Audit(form, form.Diabetes)

        Dim claim As DataRow = Assert.Single(Lines(form, "Export", form.Diabetes))
        Assert.Equal("1:Diabetic not on insulin:25", claim("PatientKey") & ":" & claim("ServiceCode") & ":" & CInt(claim("Payment1")))
        ' Seventeen fail rows, all of them patient 2's.
        Dim fails() As DataRow = Lines(form, "Fails", form.Diabetes)
        Assert.All(fails, Sub(r) Assert.Equal("2", r("PatientKey")))
        Assert.Equal(17, fails.Length)
        ' Patient 2's one code lies 16 months before AuditEnd, outside a window that starts 15
        ' months before, so it fails and the reason states the window.
        Dim locus As DataRow = Array.Find(fails, Function(r) CStr(r("Criteria")) = "Screening: Locus of care")
        Assert.StartsWith("Must be recorded between " & SVToolMain.AuditEnd.AddMonths(-15).ToString("dd/MM/yyyy"), CStr(locus("FailReason")))
        ' Patient 1 claims under not on insulin; patient 2 is the one under the shared care group.
        Assert.Equal(1, Root(form.Diabetes, "Diabetics not on Insulin").Nodes.Count)
        Assert.Equal(1, Root(form.Diabetes, "Insulin Dependant Diabetics on shared care programme").Nodes.Count)
        Assert.Contains("Diabetics not on insulin" & vbNewLine & vbNewLine & "Number of patients in this group: 1" & vbNewLine & "Number of patients achieving an upper pass for screening: 1", form.Diabetes.Summary)
        ' Patient 2's group shows no upper or lower pass and one screening fail.
        Assert.Contains("shared care programme" & vbNewLine & vbNewLine & "Number of patients in this group: 1" & vbNewLine & "Number of patients achieving an upper pass for screening: 0" & vbNewLine &
                        "Number of patients achieving a lower pass for screening: 0" & vbNewLine & "Number of patients failing screening: 1", form.Diabetes.Summary)
    End Sub

    <Fact>
    Public Sub KeepWellListsPatientsWithAHealthCheckInThePeriodAndSendsTheirCount()
        ' Patient 1 has two checks four days apart in the period, and patient 2 has one. Patient
        ' 3's check is five days before AuditStart. Only trigger rows are added.
        Dim form As AltabexMain = NewMainForm("Keep Well")
        Dim d As Date = SVToolMain.AuditStart.AddDays(5)
        AddPatient(form, "1", "6892.", d)
        AddPatient(form, "1", "6892.", d.AddDays(4))
        AddPatient(form, "2", "6892.", d)
        AddPatient(form, "3", "6892.", SVToolMain.AuditStart.AddDays(-5))

        Audit(form, form.KeepWell)

        Dim patients As TreeNodeCollection = Root(form.KeepWell, "Keep Well Health Checks").Nodes
        ' Each patient node holds one child per check: two for patient 1, one for patient 2.
        Assert.Equal({2, 1}, {patients(0).Nodes.Count, patients(1).Nodes.Count})
        Assert.Empty(Lines(form, "Export", form.KeepWell))
        ' Nothing is exported, yet the money line holds the count of 2 patients.
        Assert.Equal(2, Assert.Single(Lines(form, "Financial", form.KeepWell))("Claims"))
        Assert.Equal("Keep Well" & vbNewLine & vbNewLine & "Number of patients with a Keep Well health check: 2", form.KeepWell.Summary)
        ' After InitLocal, ServiceSummary includes this service's Summary, preceded by a blank
        ' line.
        form.InitLocal()
        Assert.Contains(vbCrLf & vbCrLf & form.KeepWell.Summary, form.ServiceSummary())
    End Sub

#Region "The audit loop's rules (EnhancedService.RunAudit and the default FillPatients)"
    <Fact>
    Public Sub AnAuditThatThrowsDisablesItsRowListsItAndTheOthersGoOn()
        ' Patient 1's IsDeducted is DBNull, and its audit throws; patient 2 is a complete care
        ' home claim.
        Dim form As AltabexMain = NewMainForm("ACPA/Poly/Care Home")
        form.ShowErrors.Checked = True
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "13FX.", d.AddDays(1))("IsDeducted") = DBNull.Value
        Trigger(form, "2", "13FX.", d.AddDays(1))
        AddEvent(form, "2", "8B3V.", d.AddDays(2))
        AddEvent(form, "2", "69D9.", d.AddDays(3))

        Audit(form, form.AnticCare)

        ' All rows, sorted by key: patient 1's row is disabled after its error, while patient 2's
        ' stays enabled.
        Assert.Equal({False, True}, Array.ConvertAll(form.AuditDataSet.AnticCare_Patients.Select("", "PatientKey"), Function(r) CBool(r("Enabled"))))
        ' The error node's text starts with the patient's surname and forename, each followed by
        ' "; ".
        Assert.StartsWith("Patient1; Test;", Assert.Single(Root(form.AnticCare, "Unhandled Errors").Nodes).Text)
        Assert.Single(Root(form.AnticCare, "Patients with activity this financial year").Nodes)
        ' Patient 2 still claims, and claimCount counts it.
        Assert.Equal("2", Assert.Single(Lines(form, "Export", form.AnticCare))("PatientKey"))
        Assert.Equal(1, SVToolMain.claimCount)
        ' The audit still reports itself complete after the error.
        Assert.True(form.AnticCare.AuditComplete())
    End Sub

    <Fact>
    Public Sub DeductedPatientsAreLeftOutAndLateOrDuplicateTriggersListedWhenErrorsAreShown()
        ' Patient 1 is valid, patient 2 is deducted, patient 3 has two triggers a day apart, and
        ' patient 4's trigger falls after AuditEnd.
        Dim form As AltabexMain = NewMainForm("Chronic Pain")
        Dim d As Date = SVToolMain.AuditStart.AddDays(10)
        AddPatient(form, "1", "R00zC", d)
        AddPatient(form, "2", "R00zC", d)("IsDeducted") = True
        AddPatient(form, "3", "R00zC", d)
        AddPatient(form, "3", "R00zC", d.AddDays(1))
        AddPatient(form, "4", "R00zC", SVToolMain.AuditEnd.AddDays(1))

        Audit(form, form.Pain)

        ' The register counts patients 1 and 3 only, patient 3 once.
        Assert.Contains("Number of patients on the chronic pain register: 2" & vbNewLine, form.Pain.Summary)
        ' With ShowErrors unticked, the tree has no Trigger Errors root.
        Assert.Null(Root(form.Pain, "Trigger Errors"))
        form.ShowErrors.Checked = True
        ' createNodes builds the tree again and reads ShowErrors at that point, so ticking it
        ' after the audit is enough.
        form.Pain.createNodes()
        Dim errors As TreeNodeCollection = Root(form.Pain, "Trigger Errors").Nodes
        ' Only patients 3 and 4 are listed; the deducted patient 2 is not an error.
        Assert.Equal(2, errors.Count)
        Assert.StartsWith("Duplicate Entry for Patient: Patient3, Test", errors(0).Text)
        Assert.StartsWith("ReadCode dated after date recorded: Patient4, Test", errors(1).Text)
    End Sub

    <Fact>
    Public Sub AServiceWithoutTriggerEventsIsListedUnderNoPatients()
        Dim form As AltabexMain = NewMainForm("Keep Well")

        ' No rows are added, so the audit has no trigger events to work from.
        Audit(form, form.KeepWell)
        form.InitLocal()
        ' CurrentService and AuditNoPatients are Shared; they are reset so that finishAuditLocal's
        ' entry is the only one in the list.
        SVToolMain.CurrentService = ""
        SVToolMain.AuditNoPatients.Clear()

        Assert.True(form.KeepWell.NoPatients)
        ' No money line is written for a service with no patients.
        Assert.Equal(0, form.RcData.Tables("Financial").Rows.Count)
        ' finishAuditLocal returns False here, lists the service under no patients and adds no
        ' tab.
        Assert.False(form.finishAuditLocal())
        Assert.Equal({"Keep Well"}, SVToolMain.AuditNoPatients.ToArray())
        Assert.Equal(0, form.TabControlServices.TabPages.Count)
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>The service's audit on the form's practice data, as the run's worker does it; then its tree.</summary>
    Private Shared Sub Audit(ByVal form As SVToolMain, ByVal service As EnhancedService)
        ' RunAudit reads these Shared fields, so they are set first; each call replaces whatever
        ' an earlier test left in them.
        EnhancedService._MainDataSet = form.RcData
        ' WorkerReportsProgress is on so that a ReportProgress call during the audit does not
        ' throw. The worker is never started, so the audit runs on this thread.
        EnhancedService._MainWorker = New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
        service.RunAudit()
        ' The tree is built from what RunAudit wrote, so createNodes comes after it.
        service.createNodes()
    End Sub

    ''' <summary>The service's lines in a table the audits write (Export, Fails, Financial).</summary>
    Private Shared Function Lines(ByVal form As SVToolMain, ByVal table As String, ByVal service As EnhancedService) As DataRow()
        Dim written As DataTable = form.RcData.Tables(table)
        ' Apostrophes in the name are doubled, as the filter syntax needs inside quotes. Rows are
        ' sorted by PatientKey when the table has that column, and otherwise come unsorted; the
        ' sort gives the key-ordered arrays the tests compare.
        Return written.Select("Service = '" & service.ServiceName.Replace("'", "''") & "'", If(written.Columns.Contains("PatientKey"), "PatientKey", ""))
    End Function

    ''' <summary>The root node of that text in the tree on the service's tab, Nothing when there is none.</summary>
    Private Shared Function Root(ByVal service As EnhancedService, ByVal text As String) As TreeNode
        ' Only top-level nodes are searched. The first whose text equals the whole label wins, so
        ' a label with a count must include it, as in "Active patients (2)".
        For Each node As TreeNode In HandBuiltServiceTests.TreeOf(service.getTab()).Nodes
            If node.Text = text Then Return node
        Next
        Return Nothing
    End Function
#End Region

End Class
