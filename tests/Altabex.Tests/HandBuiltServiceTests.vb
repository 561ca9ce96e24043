''' <summary>
''' The hand-built services as AltabexMain builds them (InitLocal on AuditDataSet's tables, RcData,
''' treeImageList, ShowErrors), each auditing a few patients' events through the main form's
''' ExecuteAudit and finishAuditLocal: their claims, fails, tree and ServiceSummary block.
''' </summary>
Public Class HandBuiltServiceTests

    ''' <summary>The form with only that service ticked and its hand-built services built.</summary>
    Private Shared Function WithService(ByVal key As String) As AltabexMain
        ' NewMainForm disposes the previous form, clears the shared service lists and zeroes
        ' claimCount. It then ticks only the given key, so every count read later belongs to this
        ' service alone.
        Dim form As AltabexMain = NewMainForm(key)
        ' AuditFailed is Shared and outlives each form, so clearing it stops an entry left by an
        ' earlier run from failing Run's empty check.
        SVToolMain.AuditFailed.Clear()
        ' Ticked before InitLocal builds the hand-built services, so they are built and run as
        ' when a user shows errors.
        form.ShowErrors.Checked = True
        ' Comes after NewMainForm has ticked the service and set the period; the services built
        ' here are the ones ExecuteAudit runs.
        form.InitLocal()
        Return form
    End Function

    ''' <summary>The run's audit and results steps; no service may fail.</summary>
    Private Shared Sub Run(ByVal form As AltabexMain)
        ' ExecuteAudit audits the rows put into RcData. Any service that lands in AuditFailed
        ' makes the next assertion fail before any results are built.
        form.ExecuteAudit()
        Assert.Empty(SVToolMain.AuditFailed)
        ' finishAuditLocal works from what the audit wrote, so it must come second; it fills the
        ' trees and summary that the asserts read.
        form.finishAuditLocal()
    End Sub

    ''' <summary>
    ''' Searches depth-first: the control itself, then each child in Controls order, recursing. The
    ''' first TreeView met is returned, and Nothing when the page holds none. It is Friend so the
    ''' library tests' Root can reuse it.
    ''' </summary>
    Friend Shared Function TreeOf(ByVal page As Control) As TreeView
        If TypeOf page Is TreeView Then Return CType(page, TreeView)
        For Each c As Control In page.Controls
            Dim found As TreeView = TreeOf(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the given level is read, in collection order; child nodes are not walked, so callers
    ''' compare root labels together with their bracketed counts.
    ''' </summary>
    Friend Shared Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return (From n As TreeNode In nodes Select n.Text).ToArray()
    End Function

    ''' <summary>
    ''' Rows whose Service equals the name, with no sort given, so they come in the table's order;
    ''' the Drug Misuse fail criteria are compared in that order.
    ''' </summary>
    Private Shared Function Lines(ByVal form As AltabexMain, ByVal table As String, ByVal service As String) As DataRow()
        Return form.RcData.Tables(table).Select("Service = '" & service & "'")
    End Function

    <Fact>
    Public Sub AntiCoagulationCountsTheRegisterPassesAndDomiciliaryVisits()
        ' Patient 1 is on the register from before the year, with earlier events and an in-year
        ' warfarin script. Patient 2 joins in the year with nothing else. Patient 3 has a later
        ' code before the year and is the exclusion.
        Dim form As AltabexMain = WithService("AntiCoag")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9k2..", d.AddDays(-200))
        For Each code As String In New String() {"66Q6.", "66Q7.", "66QZ.", "G5730", "67P3."}
            AddEvent(form, "1", code, d.AddDays(-100))
        Next
        AddScript(form, "1", "0208010", "Warfarin", d.AddDays(5))
        ' Three visit rows, two of them on day 10. The summary's expected 2 visits means the
        ' same-day pair counts once.
        AddEvent(form, "1", "8HLT.", d.AddDays(10))
        AddEvent(form, "1", "8HLT.", d.AddDays(10))
        AddEvent(form, "1", "8HLT.", d.AddDays(20))
        Trigger(form, "2", "9k2..", d.AddDays(10))
        Trigger(form, "3", "9k2..", d.AddDays(-300))
        AddEvent(form, "3", "9k20.", d.AddDays(-100))

        Run(form)

        ' claimCount was zeroed by NewMainForm, so it equals this service's claims: one of the two
        ' register patients claims and the other fails.
        Assert.Equal({1, 1, 1}, {SVToolMain.claimCount, form.AntiCoag.Claims, form.AntiCoag.Fails})
        ' The complete list counts patients 1 and 2. The exclusions root, labelled with
        ' startOfYear, carries no count.
        Assert.Equal({"Complete List (2)", "Exclusions - Enhanced service complete before " & d.ToString("dd/MM/yyyy")}, Texts(TreeOf(form.AntiCoag.getTab).Nodes))
        Assert.Contains("Number of patients on the register during this financial year: 2" & vbCrLf & "Number of domiciliary visits: 2", form.ServiceSummary())
    End Sub

    ''' <summary>Also the contract forceClaim relies on: a failing patient's node is a Patient with its CHI, its failed criteria have image 13.</summary>
    <Fact>
    Public Sub COPDPassesRehabThisYearExcludesMildAndFailsOnceWithoutRehab()
        ' Patients 1 and 4 have an event in the year, patient 2 has its event ten days before the
        ' year, and patient 3 has only its trigger.
        Dim form As AltabexMain = WithService("COPD")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "H37..", d.AddDays(-200))
        AddEvent(form, "1", "8FA1.", d.AddDays(10))
        Trigger(form, "2", "H38..", d.AddDays(-200))
        AddEvent(form, "2", "8FA2.", d.AddDays(-10))
        Trigger(form, "3", "H36..", d.AddDays(-200))
        Trigger(form, "4", "H3111", d.AddDays(-200))
        AddEvent(form, "4", "8H7u.", d.AddDays(20))

        Run(form)

        ' Two passes, one fail and one patient under the third root. The failing one is patient 2,
        ' whose only event falls before the year.
        Assert.Equal({2, 2, 1}, {SVToolMain.claimCount, form.COPD.Claims, form.COPD.Fails})
        ' Single also proves there is one fail row for the failing patient.
        Assert.Equal("Pulmonary rehab", Lines(form, "Fails", "COPD").Single()("Criteria"))
        Dim tree As TreeView = TreeOf(form.COPD.getTab)
        Assert.Equal({"Passed (2)", "Failed (1)", "Not included in enhanced service"}, Texts(tree.Nodes))
        ' The first child of the Failed root, its only patient.
        Dim failing As TreeNode = tree.Nodes(1).Nodes(0)
        ' The same Tag casts to both TreeInfo and Patient. forceClaim needs AllowForceClaim set
        ' and the CHI number, here 1000000000 + 2 as AddPatient builds it.
        Assert.True(CType(failing.Tag, TreeInfo).AllowForceClaim)
        Assert.Equal("1000000002", CType(failing.Tag, Patient).CHINumber)
        ' Of the patient's children, only the one with image 13 is kept: the rehab criterion.
        Assert.Equal({"Pulmonary rehab - not recorded"}, (From n As TreeNode In failing.Nodes Where n.ImageIndex = 13 Select n.Text).ToArray())
        Assert.Contains("Number of COPD Claims: 2" & vbCrLf & "Number of COPD fails: 1", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub DepressionCountsTheYearsEpisodesAndPassesDiagnosisPHQ9AndPlans()
        ' Patient 1 joins in the year with a code, a value "15" event and three events on days 12,
        ' 15 and 18. Patient 2 joins in the year with nothing else. Patient 3 joined before the
        ' year and has a later code 100 days before it.
        Dim form As AltabexMain = WithService("Depression")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9k4..", d.AddDays(10))
        AddEvent(form, "1", "E1122", d.AddDays(10))
        AddEvent(form, "1", "388f.", d.AddDays(12), "15")
        For Each day As Integer In New Integer() {12, 15, 18}
            AddEvent(form, "1", "8BK0.", d.AddDays(day))
        Next
        Trigger(form, "2", "9k4..", d.AddDays(15))
        Trigger(form, "3", "9k4..", d.AddDays(-400))
        AddEvent(form, "3", "9k40.", d.AddDays(-100))

        Run(form)

        ' Only one claim between the two active patients.
        Assert.Equal(1, SVToolMain.claimCount)
        ' Patient 3 goes under the completed root, labelled with startOfYear, so the active list
        ' counts 2.
        Assert.Equal({"Active Patients (2)", "Enhanced service complete before " & d.ToString("dd/MM/yyyy")}, Texts(TreeOf(form.Depression.getTab).Nodes))
        ' Inactive 0 shows that patient 3 is counted as neither active nor inactive on this year's
        ' register.
        Assert.Contains("Number of patients on the register during this financial year: 2" & vbNewLine & "Number of active patients: 2" & vbNewLine & "Number of inactive patients: 0", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub DrugMisuseClaimsHepBPlanAndTwoReviewsAndFailsTheRest()
        ' Patient 1 joins in the year with three further codes, one of them on both day 15 and day
        ' 20. Patient 2 joins in the year alone. Patient 3 left the register before the year.
        Dim form As AltabexMain = WithService("DrugMisuse")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9k5..", d.AddDays(10))
        AddEvent(form, "1", "68N1.", d.AddDays(10))
        AddEvent(form, "1", "9HC2.", d.AddDays(10))
        AddEvent(form, "1", "9HC3.", d.AddDays(15))
        AddEvent(form, "1", "9HC3.", d.AddDays(20))
        Trigger(form, "2", "9k5..", d.AddDays(20))
        Trigger(form, "3", "9k5..", d.AddDays(-400))
        AddEvent(form, "3", "9k50.", d.AddDays(-100))

        Run(form)

        Assert.Equal({1, 1, 1}, {SVToolMain.claimCount, form.DrugMisuse.Claims, form.DrugMisuse.Fails})
        ' Single: the one claim, patient 1's, paying 372.94.
        Dim claim As DataRow = Lines(form, "Export", "Drug Misuse").Single()
        ' Invariant culture keeps the decimal point a dot, so the expected text holds on machines
        ' whose culture writes a comma.
        Assert.Equal({"1", "372.94"}, {claim("PatientKey"), CDec(claim("Payment1")).ToString(Globalization.CultureInfo.InvariantCulture)})
        ' Both fail rows come from the one failing patient, one row per missed criterion, in the
        ' table's order.
        Assert.Equal({"Hep B status", "Management Plan"}, Array.ConvertAll(Lines(form, "Fails", "Drug Misuse"), Function(r) CStr(r("Criteria"))))
        ' Besides Passed and Failed, only the exclusions root carries a count; its label is dated
        ' from startOfYear.
        Assert.Equal({"Passed (1)", "Failed (1)", "Exclusions - removed from register before " & d.ToString("dd/MM/yyyy") & " (1)"}, Texts(TreeOf(form.DrugMisuse.getTab).Nodes))
        Assert.Contains("Number of drug misuse claims: 1" & vbCrLf & "Number of drug misuse fails: 1", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub IUCDPassesAFittingWithCounsellingIndicationAndChlamydiaBeforeIt()
        ' Dates come from AuditStart here. Patient 1's trigger and fitting fall 15 days into the
        ' period, with three further codes 30 days before. Patient 2's trigger, ten days later,
        ' stands alone.
        Dim form As AltabexMain = WithService("IUCD")
        Dim d As Date = SVToolMain.AuditStart.AddDays(15)
        Trigger(form, "1", "9kA0.", d)
        AddEvent(form, "1", "6151.", d)
        For Each code As String In New String() {"677B.", "615..", "8I3T."}
            AddEvent(form, "1", code, d.AddDays(-30))
        Next
        Trigger(form, "2", "9kA0.", d.AddDays(10))

        Run(form)

        ' The fitting patient claims and the lone trigger fails, yet the summary still counts both
        ' fittings.
        Assert.Equal({1, 1, 1}, {SVToolMain.claimCount, form.IUCD.FitClaims, form.IUCD.FitFails})
        ' A single root, counting both patients whether they pass or fail.
        Assert.Equal({"Patient List (2)"}, Texts(TreeOf(form.IUCD.getTab).Nodes))
        Assert.Contains("Number of IUCD Fitted/Re-fitted during this financial year: 2", form.ServiceSummary())
    End Sub

    ''' <summary>Also the lower-case criteria names the service's Select Case compares with.</summary>
    <Fact>
    Public Sub MinorInjuryPassesADiagnosisOrReferralOnTheDay()
        ' Four triggers on the same day. Patient 1 has a diagnosis code on it and patient 2 a
        ' referral code. Patient 3's code is the day before, and patient 4's comes ten hours after
        ' the trigger.
        Dim form As AltabexMain = WithService("MinorInjury")
        Dim d As Date = SVToolMain.AuditStart.AddDays(10)
        Trigger(form, "1", "9kB0.", d)
        AddEvent(form, "1", "S550.", d)
        Trigger(form, "2", "9kB0.", d)
        AddEvent(form, "2", "8HC1.", d)
        Trigger(form, "3", "9kB0.", d)
        AddEvent(form, "3", "S550.", d.AddDays(-1))
        Trigger(form, "4", "9kB0.", d)
        AddEvent(form, "4", "S550.", d.AddHours(10))

        Run(form)

        ' Three claims and one fail: only the day-before event misses.
        Assert.Equal({3, 3, 1}, {SVToolMain.claimCount, form.MinorInjury.Claims, form.MinorInjury.Fails})
        ' The first root's patients, in trigger order. Each patient's first child shows the
        ' matched event or the missing message.
        Dim list As TreeNode = TreeOf(form.MinorInjury.getTab).Nodes(0)
        ' Patient 4's line shows d's date although its event is ten hours later, so an event later
        ' on the trigger's date still counts.
        Assert.Equal({d.ToString("dd/MM/yyyy") & " - Diagnosis: Ankle sprain", d.ToString("dd/MM/yyyy") & " - Referral: Refer to A. & E. department", "Missing diagnosis or referral", d.ToString("dd/MM/yyyy") & " - Diagnosis: Ankle sprain"},
                     (From n As TreeNode In list.Nodes Select n.Nodes(0).Text).ToArray())
        Assert.Contains("Number of Minor Injuries during this financial year: 4", form.ServiceSummary())
    End Sub

    ''' <summary>Also the consent flags: group 1 for incision, excision, injection; group 2 for implants.</summary>
    <Fact>
    Public Sub MinorSurgeryGroupsProceduresAndPassesThemOnConsent()
        ' Four procedures on one day. Patients 1 and 2 each have a procedure code and a code five
        ' days earlier. Patient 3 has the trigger alone. Patient 4 has another procedure code and
        ' the same earlier code as patient 2.
        Dim form As AltabexMain = WithService("MinorSurgery")
        Dim d As Date = SVToolMain.AuditStart.AddDays(20)
        Trigger(form, "1", "9kC..", d)
        AddEvent(form, "1", "9879.", d)
        AddEvent(form, "1", "8923.", d.AddDays(-5))
        Trigger(form, "2", "9kC..", d)
        AddEvent(form, "2", "9877.", d)
        AddEvent(form, "2", "892..", d.AddDays(-5))
        Trigger(form, "3", "9kC..", d)
        Trigger(form, "4", "9kC..", d)
        AddEvent(form, "4", "61KA.", d)
        AddEvent(form, "4", "892..", d.AddDays(-5))

        Run(form)

        ' CInt makes both arrays Integer so they compare element by element. There are two claims
        ' and two fails over the four procedures, one fail being the unspecified one.
        Assert.Equal({2, 2, 2, 1}, {SVToolMain.claimCount, CInt(form.MinorSurgery.TotalClaims), CInt(form.MinorSurgery.TotalFails), form.MinorSurgery.UnknownFails})
        ' Each procedure type present gets a root with its count; excisions, with none, gets no
        ' root.
        Assert.Equal({"Incisions (1)", "Injections (1)", "Subcut Contraceptive Insertion (1)", "Unspecified (1)"}, Texts(TreeOf(form.MinorSurgery.getTab).Nodes))
        ' The summary still lists excisions with 0, and its total of 4 includes the unspecified
        ' procedure.
        Assert.Contains("during this financial year: 4" & vbCrLf & "Number of incisions: 1" & vbCrLf & "Number of excisions: 0" & vbCrLf & "Number of injections: 1" & vbCrLf & "Number of Subcut Contraception Insertions: 1", form.ServiceSummary())
    End Sub

    ''' <summary>Also the count names without case: it counts "Passed" and returns "passed".</summary>
    <Fact>
    Public Sub MultipleSclerosisPassesDiagnosisAndTheFiveReviewsThisYear()
        ' Both patients joined 100 days before the year, with a diagnosis before that. Only
        ' patient 1 has the five further codes, all 10 days into the year.
        Dim form As AltabexMain = WithService("MS")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9kG..", d.AddDays(-100))
        AddEvent(form, "1", "F20..", d.AddDays(-200))
        For Each code As String In New String() {"3122.", "6891.", "8B3V.", "8CS1.", "8H8.."}
            AddEvent(form, "1", code, d.AddDays(10))
        Next
        Trigger(form, "2", "9kG..", d.AddDays(-100))
        AddEvent(form, "2", "F20..", d.AddDays(-200))

        Run(form)

        ' The register counts both patients; only the one with the five codes claims.
        Assert.Equal({1, 1, 2}, {SVToolMain.claimCount, form.MultipleSclerosis.Claims, form.MultipleSclerosis.Register})
        Assert.Equal({"Complete List (2)"}, Texts(TreeOf(form.MultipleSclerosis.getTab).Nodes))
        Assert.Contains("Number of patients currently on the register: 2", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub NearPatientTestingGroupsByDrugAndPassesDrugScriptAndDiagnosis()
        ' Patient 1 has a drug event whose value names the drug in capitals, an in-year script and
        ' an older diagnosis. Patient 2 has only a script from before the year.
        Dim form As AltabexMain = WithService("NPTesting")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "9kD..", d.AddDays(-100))
        AddEvent(form, "1", "66P5.", d.AddDays(-100), "METHOTREXATE 2.5mg")
        AddScript(form, "1", "100103", "Methotrexate", d.AddDays(10))
        AddEvent(form, "1", "N040.", d.AddDays(-300))
        Trigger(form, "2", "9kD..", d.AddDays(-100))
        AddScript(form, "2", "100103", "Methotrexate", d.AddDays(-10))

        Run(form)

        ' Included counts both patients; one claims and one fails.
        Assert.Equal({1, 1, 1, 2}, {SVToolMain.claimCount, form.NPTesting.claims, form.NPTesting.Fails, form.NPTesting.Included})
        ' Under the first root, patients are grouped by drug: one under Methotrexate and one under
        ' Not recorded.
        Assert.Equal({"Methotrexate (1)", "Not recorded (1)"}, Texts(TreeOf(form.NPTesting.getTab).Nodes(0).Nodes))
        Assert.Contains("Near-Patient Testing" & vbCrLf & vbCrLf & "Number of patients on the register during this financial year: 2", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub SexualHealthPaysOnceForAClosedEpisodeMeetingEveryCriterion()
        ' d is ten days into the year. Patient 1, male, has eleven codes two days later and a
        ' further code on day 15. Patient 2, female, has only the first of those codes.
        Dim form As AltabexMain = WithService("SexualHealth")
        Dim d As Date = SVToolMain.startOfYear.AddDays(10)
        Trigger(form, "1", "9kF..", d, sex:="M")
        For Each code As String In New String() {"11Z..", "115Z.", "9b05.", "65X..", "8D75.", "6B...", "9bG..", "6827.", "4389.", "4JLA.", "4JK9."}
            AddEvent(form, "1", code, d.AddDays(2))
        Next
        AddEvent(form, "1", "9kF0.", d.AddDays(15))
        Trigger(form, "2", "9kF..", d, sex:="F")
        AddEvent(form, "2", "11Z..", d.AddDays(2))

        Run(form)

        ' One claim and one fail between the two patients.
        Assert.Equal({1, 1, 1}, {SVToolMain.claimCount, form.SexualHealth.Claims, form.SexualHealth.Fails})
        ' The payment is formatted as in the drug misuse case, so the comparison does not depend
        ' on the culture's decimal separator.
        Assert.Equal({"1", "106.55"}, {Lines(form, "Export", "Sexual Health").Single()("PatientKey"), CDec(Lines(form, "Export", "Sexual Health").Single()("Payment1")).ToString(Globalization.CultureInfo.InvariantCulture)})
        ' Twelve fail rows, all for the single failing patient.
        Assert.Equal(12, Lines(form, "Fails", "Sexual Health").Length)
        Assert.Equal({"Passed (1)", "Failed (1)"}, Texts(TreeOf(form.SexualHealth.getTab).Nodes))
        Assert.Contains("Number of sexual health claims: 1" & vbCrLf & "Number of sexual health fails: 1", form.ServiceSummary())
    End Sub

    <Fact>
    Public Sub LearningDisabilitiesRegistersEachPatientOnceWithTheirDetails()
        ' Patient 1 has two triggers 50 days apart, plus a diagnosis and a carer event whose value
        ' is shown on the carer line. Patient 2 joins in the year.
        Dim form As AltabexMain = WithService("LearnDis")
        Dim d As Date = SVToolMain.startOfYear
        Trigger(form, "1", "918e.", d.AddDays(-100))
        Trigger(form, "1", "918e.", d.AddDays(-50))
        AddEvent(form, "1", "E311.", d.AddDays(-200))
        AddEvent(form, "1", "918F.", d.AddDays(-200), "Mrs Carer")
        Trigger(form, "2", "918e.", d.AddDays(10))

        Run(form)

        ' The register makes no claims, so claimCount stays at the zero NewMainForm set.
        Assert.Equal(0, SVToolMain.claimCount)
        Dim register As TreeNode = TreeOf(form.LearnDis.getTab).Nodes(0)
        ' Two patients although patient 1 has two triggers: each patient is listed once.
        Assert.Equal("Learning Disabilities Register (2)", register.Text)
        Assert.False(CType(register.Nodes(0).Tag, TreeInfo).AllowDebug)
        ' Substring(13) drops a 13-character prefix from each child text, a 10-character
        ' dd/MM/yyyy date plus " - " as in the minor injury tree, leaving the labels.
        Assert.Equal({"Added to Learning Disabilities Register", "Diagnosis: Severe learning disability", "Carer: Mrs Carer"}, (From n As TreeNode In register.Nodes(0).Nodes Select n.Text.Substring(13)).ToArray())
        Assert.Contains("Learning Disabilities" & vbCrLf & vbCrLf & "Number of patients registered with learning disabilities: 2", form.ServiceSummary())
    End Sub

End Class
