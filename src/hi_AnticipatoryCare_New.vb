' Audits each patient against three care programmes: older patients in care homes, anticipatory
' care plans (ACPA) and polypharmacy. It looks up coded events in the patient's record and
' compares their dates with startOfYear. AuditPatient takes one patient row, writes flags and
' dates back onto it, builds a tree node of findings and bumps the shared counters in counts.
' CompleteAudit turns those counters into summary lines, money totals and a financial entry.
' LocalNodes sorts the stored nodes into activity and no-activity groups, with patients deducted
' before the year start added last. The register buttons and menu items open Crystal reports bound
' to the same audit table, so they show what the last run wrote.
#Region "Imports"

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports EScroSVNew

#End Region

Public Class hi_AnticipatoryCare_New
    Inherits EnhancedService

#Region "Constructor"

    ''' <summary>
    ''' Counters filled by AuditPatient and read by CompleteAudit and Summary. The constructor hands
    ''' this same instance to the base class.
    ''' </summary>
    Protected Class AnticCareCounts
        Inherits CountsClass

        ''' <summary>
        ''' Every patient kept after the deduction check, whether or not they are on any register.
        ''' </summary>
        Public Patients As CountItem = NewCount()
        ''' <summary>
        ''' Patients with a deceased code or a deducted flag. They stay in the audit and are only
        ''' counted here.
        ''' </summary>
        Public DeceasedDeducted As CountItem = NewCount()

        ''' <summary>
        ''' Care home counters. Total_PassCareHome needs both a medication review and an elderly
        ''' assessment dated in the current year.
        ''' </summary>
        Public Total_CareHome As CountItem = NewCount()
        Public Total_MedReview As CountItem = NewCount()
        Public Total_ElderlyAssess As CountItem = NewCount()
        Public Total_PassCareHome As CountItem = NewCount()

        Public Total_Palliative_Register As CountItem = NewCount()
        Public Total_PalliativePlan_This_Period As CountItem = NewCount()

        ''' <summary>
        ''' The ACPA register and ACPA_This_Period counters leave out care home patients. In-year
        ''' ACPAs for care home patients go to the CareHome_ counter instead.
        ''' </summary>
        Public Total_ACPA_Register As CountItem = NewCount()
        Public Total_ACPA_This_Period As CountItem = NewCount()
        Public Total_CareHome_ACPA_This_Period As CountItem = NewCount()
        Public Total_Reviewed_This_Period As CountItem = NewCount()
        Public Total_CareHome_Rev_This_Period As CountItem = NewCount()


        ''' <summary>
        ''' Resuscitation status for patients with any ACPA code, taken from their latest resus
        ''' event. Exactly one of these three is incremented for each such patient.
        ''' </summary>
        Public Resus_Yes As CountItem = NewCount()
        Public Resus_No As CountItem = NewCount()
        Public Resus_NotRecorded As CountItem = NewCount()

        ''' <summary>
        ''' Same split as the ACPA counters: the register and in-year reviews for non care home
        ''' patients, with care home reviews counted separately.
        ''' </summary>
        Public Total_Polypharmacy_Register As CountItem = NewCount()
        Public Total_PolyAssess_This_Period As CountItem = NewCount()
        Public Total_CareHome_PolyAssess_This_Period As CountItem = NewCount()

    End Class

    ''' <summary>
    ''' Buttons and menu items come in pairs. Each pair is wired by Handles to one of the register
    ''' report methods below.
    ''' </summary>
    Protected WithEvents BtnACPARegister As Button = New Button()
    Protected WithEvents BtnPolyRegister As Button = New Button()
    Protected WithEvents BtnCHRegister As Button = New Button()
    Protected WithEvents MenuACPARegister As ToolStripMenuItem = New ToolStripMenuItem("ACPA Register")
    Protected WithEvents MenuPolyRegister As ToolStripMenuItem = New ToolStripMenuItem("Polypharmacy Register")
    Protected WithEvents MenuCHRegister As ToolStripMenuItem = New ToolStripMenuItem("Care Home Register")

    ''' <summary>
    ''' Parent node that collects the entries of patients deducted before startOfYear. LocalNodes
    ''' adds it last, and ResetService replaces it between runs.
    ''' </summary>
    Protected Excluded As New TreeNode
    ''' <summary>
    ''' Typed counter set that shadows the base counts field. The constructor points the base field
    ''' at this same object.
    ''' </summary>
    Protected counts As New AnticCareCounts

    ''' <summary>
    ''' Fee per claim used in CompleteAudit. For example, 3 passing care home patients give 3 × 120
    ''' = 360 of care home income.
    ''' </summary>
    Protected Const PaymentCareHome As Decimal = 120
    Protected Const PaymentAlert As Decimal = 60
    Protected Const PaymentReview As Decimal = 60
    Protected Const PaymentPoly As Decimal = 60

    ''' <summary>
    ''' The group names registered here are the keys AuditPatient later passes to
    ''' readcodes.GetWhere, GetFlag and GetDescription, so renaming a group means changing both
    ''' places. The trigger's codes are the same codes that put a patient on the care home, ACPA and
    ''' polypharmacy sections.
    ''' </summary>
    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "ACPA/Poly/Care Home", False)
        ' Deducted patients are handled in AuditPatient, which excludes only those deducted before
        ' startOfYear.
        Me._IncludeDeductedPatients = True
        'Define Care Home
        readcodes.AddTrigger("Care Home", 0, "13FX.", "9b03.", "8CMM.", "8B36.")

        ' Points the base class at this typed counter set, so both classes read and write the same
        ' counters.
        MyBase.counts = Me.counts

        'Creating buttons
        Me.BtnACPARegister.Text = "ACPA"
        Me.BtnPolyRegister.Text = "Polypharmacy"
        Me.BtnCHRegister.Text = "Care Home"

        'Adding report menu items
        Me.AddReportMenuItems(MenuACPARegister, MenuPolyRegister, MenuCHRegister)
        'Adding report buttons
        Me.AddReportButtons(BtnACPARegister, BtnPolyRegister, BtnCHRegister)

        'Frequently used readcodes
        readcodes.Add("CareHome", "", 0, "13FX.")
        ' Each group name maps to one or more codes. The integer is a flag that only the resus and
        ' reviewed groups use to tell their entries apart.
        readcodes.Add("MedReview", "", 0, "8B3V.")
        readcodes.Add("ElderlyAssess", "", 0, "69D9.")
        readcodes.Add("PCReg", "", 0, "9ke..")
        readcodes.Add("PCPlan", "", 0, "9e02.")
        readcodes.Add("ACPA", "", 0, "9b03.", "8CMM.")
        readcodes.Add("identification", "", 0, "388i.")
        ' Flag 1 means for resuscitation. AuditPatient treats any other flag in this group as not
        ' for resuscitation.
        readcodes.Add("resus", "For resuscitation", 1, "1R0..")
        readcodes.Add("resus", "Not for resuscitation", 2, "1R1..")
        readcodes.Add("review", "", 0, "8CG6.", "8CMG.")
        readcodes.Add("deceased", "", 0, "22J..")
        readcodes.Add("Polypharmacy", "", 0, "8B36.")
        ' Several codes count as a polypharmacy review. AuditPatient skips same-day repeats among
        ' them.
        readcodes.Add("assessment", "", 0, "66R1.", "66RZ.", "8B31B")
        readcodes.Add("PolyNotReq", "", 0, "8Bld.")
        readcodes.Add("consent", "", 0, "9Q2Z.")
        ' When AuditPatient lists these events, flag 1 marks a stopped drug and any other flag a
        ' changed one.
        readcodes.Add("reviewed", "Stopped", 1, "66R7.")
        readcodes.Add("reviewed", "Changed", 2, "66R5.")
        readcodes.Add("followup", "", 0, "66R2.")

    End Sub

#End Region

#Region "Report Run"

    ''' <summary>
    ''' Audits one patient row. It decides inclusion, then checks the care home, ACPA and
    ''' polypharmacy sections in that order. The order matters because the care home flag set first
    ''' decides which counters the later sections use. Findings become child nodes of one entry
    ''' node. That node is stored for LocalNodes if the patient is included, or filed under Excluded
    ''' if not. Returns the row's Included value.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean

        'Patients selected based on triggers

        Dim pr As AuditData.AnticCare_PatientsRow
        ' The row must come from the anticipatory care patients table; DirectCast throws on any
        ' other row type.
        pr = DirectCast(PatientRow, AuditData.AnticCare_PatientsRow)

        'Add an excluded entry in case we need it
        Dim ExcludedEntry As New TreeNode(pInfo.NodeText(Nothing, ""))
        ExcludedEntry.Tag = pInfo
        ExcludedEntry.ForeColor = Drawing.Color.BlueViolet
        ExcludedEntry.Text = pInfo.NodeText(pr.StartDate)


        'Demographic information
        pInfo.AllowDebug = False

        ' Only a deduction dated before startOfYear excludes; a deducted patient with no deduction
        ' date stays included. For example, with the year starting 01/04, a deduction on 15/03
        ' excludes and one on 10/04 keeps the patient.
        pr.Included = True

        If pr.IsDeducted Then
            If Not pr.IsDeductionDateNull Then
                If pr.DeductionDate.Date < startOfYear Then
                    pr.Included = False
                End If
            End If
        End If


        If pr.Included Then
            Me.counts.Patients.Incriment(1)

            'Get the patients readcodes
            Dim prrcs As DataTable = Me.GetPatientsReadcodes(pr.PatientKey)
            Dim rEvents() As RCData.ReadcodesRow
            Dim rEvent As RCData.ReadcodesRow
            Dim sd As Decimal

            'Look for Deceased and Deducted events
            sd = 0
            ' Uses the latest deceased event only. It marks the row and adds a grey node but does
            ' not exclude the patient.
            rEvents = prrcs.Select(readcodes.GetWhere("deceased"), "StartDate DESC")

            If (rEvents.Length > 0) Then
                addNode(ExcludedEntry, SVToolMain.TreeIcon.symbol_noWork, rEvents(0).StartDate.ToString("dd/MM/yyyy") & " - Deceased: ", "Read code: " & rEvents(0).Readcode, "Deceased", Drawing.Color.DarkGray)
                pr.Deceased = True
            End If

            If pr.Deceased Or pr.IsDeducted Then Me.counts.DeceasedDeducted.Incriment(1)

            If pr.IsDeducted Then
                If Not pr.IsDeductionDateNull Then
                    addNode(ExcludedEntry, SVToolMain.TreeIcon.symbol_noWork, pr.DeductionDate.ToString("dd/MM/yyyy") & " - Deducted", "Deducted on : " & pr.DeductionDate.ToString("dd/MM/yyyy"), "Patient deducted", Drawing.Color.DarkSlateGray)
                End If
            End If

            'Care Home Register
            rEvents = prrcs.Select(readcodes.GetWhere("CareHome"), "StartDate DESC")
            ' Any care home code, at any date, puts the patient in the care home section and sets
            ' pr.CareHome for the sections that follow.
            If (rEvents.Length > 0) Then
                Dim CareHome As TreeNode = addNode(ExcludedEntry, SVToolMain.TreeIcon.href, "Older Patient in Care Home")
                CareHome.Tag = pInfo.Clone
                addNode(CareHome, SVToolMain.TreeIcon.symbol_noWork, rEvents(0).StartDate.Date.ToString("dd/MM/yyyy") & " - Care Home", "Read code: " & rEvents(0).Readcode, "Patient in Care Home", Drawing.Color.DarkGreen)

                Me.counts.Total_CareHome.Incriment(1)
                pr.CareHome = True

                ' Only the latest medication review counts. If it is dated on or after startOfYear
                ' it passes and marks activity; otherwise the node shows when it was last done.
                rEvents = prrcs.Select(readcodes.GetWhere("MedReview"), "StartDate DESC")
                If (rEvents.Length > 0) Then
                    pr.MedReviewDate = rEvents(0).StartDate

                    If pr.MedReviewDate >= startOfYear Then
                        pr.MedReview = True
                        pr.ActivityThisPeriod = True
                        Me.counts.Total_MedReview.Incriment(1)
                        addNode(CareHome, SVToolMain.TreeIcon.pass, pr.MedReviewDate.ToString("dd/MM/yyyy") & " - Medication Review", "Read code: " & rEvents(0).Readcode, "Medication Review", Drawing.Color.DarkGreen)
                    Else
                        addNode(CareHome, SVToolMain.TreeIcon.fail, "Medication Review not recorded", "Medication review was last recorded - " & pr.MedReviewDate.ToString("dd/MM/yyyy") & " (Read code: " & rEvents(0).Readcode & ")", "Medication Review", Drawing.Color.Red)
                    End If
                Else
                    addNode(CareHome, SVToolMain.TreeIcon.fail, "Medication Review not recorded", "Medication review not recorded", "Medication Review", Drawing.Color.Red)
                End If

                ' Same rule for the elderly assessment. Its date also dates the care home claim
                ' added at the end.
                rEvents = prrcs.Select(readcodes.GetWhere("ElderlyAssess"), "StartDate DESC")
                If (rEvents.Length > 0) Then
                    pr.ElderlyAssessDate = rEvents(0).StartDate

                    If pr.ElderlyAssessDate >= startOfYear Then
                        pr.ElderlyAssessment = True
                        pr.ActivityThisPeriod = True
                        Me.counts.Total_ElderlyAssess.Incriment(1)
                        addNode(CareHome, SVToolMain.TreeIcon.pass, pr.ElderlyAssessDate.ToString("dd/MM/yyyy") & " - Elderly Assessment", "Read code: " & rEvents(0).Readcode, "Elderly Assessment", Drawing.Color.DarkGreen)
                    Else
                        addNode(CareHome, SVToolMain.TreeIcon.fail, "Elderly Assessment not recorded", "Elderly assessment was last recorded - " & pr.ElderlyAssessDate.ToString("dd/MM/yyyy") & " (Read code: " & rEvents(0).Readcode & ")", "Elderly Assessment", Drawing.Color.Red)
                    End If
                Else
                    addNode(CareHome, SVToolMain.TreeIcon.fail, "Elderly Assessment not recorded", "Elderly assessment not recorded", "Elderly Assessment", Drawing.Color.Red)

                End If

                ' The palliative counters sit inside the care home branch, so only care home
                ' patients add to them. The plan counter needs any plan code and does not check
                ' its date.
                rEvents = prrcs.Select(readcodes.GetWhere("PCReg"), "StartDate DESC")
                If (rEvents.Length > 0) Then
                    Me.counts.Total_Palliative_Register.Incriment(1)

                    addNode(CareHome, SVToolMain.TreeIcon.symbol_noWork, "Palliative Care", "", "", Drawing.Color.Blue)
                    addNode(CareHome, SVToolMain.TreeIcon.pass, rEvents(0).StartDate.ToString("dd/MM/yyyy") & " - Palliative care - E.S.", "Read code: " & rEvents(0).Readcode, "Palliative care - E.S.", Drawing.Color.DarkGreen)

                    rEvents = prrcs.Select(readcodes.GetWhere("PCPlan"), "StartDate DESC")
                    If (rEvents.Length > 0) Then
                        Me.counts.Total_PalliativePlan_This_Period.Incriment(1)

                        addNode(CareHome, SVToolMain.TreeIcon.pass, rEvents(0).StartDate.ToString("dd/MM/yyyy") & " - Palliative care plan in place", "Read code: " & rEvents(0).Readcode, "Palliative care plan in place", Drawing.Color.DarkGreen)
                    End If
                End If

                ' A pass needs both checks in the current year. For example, a review on 10/05
                ' this year with last year's assessment gives no pass and no claim.
                If pr.MedReview And pr.ElderlyAssessment Then
                    pr.PassCareHome = True
                    Me.counts.Total_PassCareHome.Incriment(1)
                End If
            End If

            'ACPA Register
            rEvents = prrcs.Select(readcodes.GetWhere("ACPA"), "StartDate ASC")
            ' ACPA events run oldest first, so the first in-year event makes the claim and any
            ' later in-year events are listed as no claim.
            Dim IncludedACPA As Boolean = False
            Dim ACPADate As Date = Nothing
            Dim ReviewDate As Date = Nothing


            If rEvents.Length > 0 Then
                'Add to ACPA register
                If Not pr.CareHome Then
                    ' Care home patients are kept off the ACPA register count but still have their
                    ' ACPAs checked below.
                    Me.counts.Total_ACPA_Register.Incriment(1)
                    pr.ACPAPatient = True
                End If

                Dim ACPA As TreeNode = addNode(ExcludedEntry, SVToolMain.TreeIcon.href, "ACPA")
                ACPA.Tag = pInfo.Clone
                For Each rEvent In rEvents
                    ACPADate = rEvent.StartDate.Date

                    ' Events before startOfYear get no node of their own here; only the note after
                    ' the loop reports them.
                    If ACPADate >= startOfYear Then
                        If Not IncludedACPA Then
                            pr.ACPADate = ACPADate
                            pr.ActivityThisPeriod = True
                            IncludedACPA = True
                            pr.PassACPA = True
                            If pr.CareHome Then
                                Me.counts.Total_CareHome_ACPA_This_Period.Incriment(1)
                            Else
                                Me.counts.Total_ACPA_This_Period.Incriment(1)
                            End If

                            addNode(ACPA, SVToolMain.TreeIcon.pass, pr.ACPADate.ToString("dd/MM/yyyy") & " - ACPA completed", "Read code: " & rEvent.Readcode, "ACPA completed", Drawing.Color.DarkGreen)
                        Else
                            addNode(ACPA, SVToolMain.TreeIcon.symbol_noWork, ACPADate.ToString("dd/MM/yyyy") & " - ACPA completed: no claim", "Read code: " & rEvent.Readcode, "An ACPA claim has already been made during this financial year", Drawing.Color.DarkGray)
                        End If
                    End If
                Next
                ' With no in-year event, ACPADate still holds the date from the last pass of the
                ' ascending loop, which is the latest event. That matches the read code of the
                ' last row shown here.
                If Not IncludedACPA Then addNode(ACPA, SVToolMain.TreeIcon.symbol_noWork, ACPADate.ToString("dd/MM/yyyy") & " - ACPA previous period", "Read code: " & rEvents(rEvents.Length - 1).Readcode, "ACPA previous period", Drawing.Color.DarkGray)
                ' Resus status is read only for patients with an ACPA code, and only from their
                ' latest resus event.
                rEvents = prrcs.Select(readcodes.GetWhere("resus"), "StartDate DESC")
                If rEvents.Length > 0 Then
                    addNode(ACPA, SVToolMain.TreeIcon.help, rEvents(0).StartDate.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(rEvents(0).Readcode), "Read code: " & rEvents(0).Readcode, "Resuscitation status", Drawing.Color.DarkGray)
                    ' Flag 1 gives Yes; the other flag in the resus group gives No.
                    If readcodes.GetFlag(rEvents(0).Readcode) = 1 Then
                        pr.Resuscitation = "Yes"
                        Me.counts.Resus_Yes.Incriment(1)
                    Else
                        pr.Resuscitation = "No"
                        Me.counts.Resus_No.Incriment(1)
                    End If
                Else
                    pr.Resuscitation = "Not Recorded"
                    Me.counts.Resus_NotRecorded.Incriment(1)
                End If
            Else
                ' Care home patients without any ACPA code get a grey placeholder, so every care
                ' home entry shows an ACPA branch.
                If pr.CareHome Then
                    Dim ACPA As TreeNode = addNode(ExcludedEntry, SVToolMain.TreeIcon.href, "ACPA")
                    ACPA.Tag = pInfo.Clone
                    addNode(ACPA, SVToolMain.TreeIcon.symbol_noWork, "ACPA not recorded", "ACPA not recorded", "ACPA", Drawing.Color.DarkGray)
                End If
            End If


            'Polypharmacy Register
            rEvents = prrcs.Select(readcodes.GetWhere("Polypharmacy"), "StartDate DESC")
            Dim polyNotRequired As Boolean = False
            ReviewDate = Nothing
            Dim Poly As TreeNode
            Dim NotRequired As RCData.ReadcodesRow()

            If rEvents.Length > 0 Then
                ' Date of the latest polypharmacy code. Reviews dated before it are ignored below.
                pr.PolyDate = rEvents(0).StartDate.Date()

                'Check for polypharmacy not required
                NotRequired = prrcs.Select(readcodes.GetWhere("PolyNotReq"), "StartDate DESC")

                ' A "not required" code dated on or after the latest polypharmacy code sets
                ' polyNotRequired, and the patient then skips the whole register section. For
                ' example, polypharmacy 01/05 with not-required 10/05 is skipped, but not-required
                ' 01/04 keeps the patient.
                If NotRequired.Length > 0 Then
                    Dim Date1 As Date = NotRequired(0).StartDate.Date
                    If Date1 >= pr.PolyDate Then polyNotRequired = True
                End If

                ' When the polypharmacy code is marked not required, this whole block is skipped:
                ' no node, no counter and no row flags.
                If polyNotRequired = False Then
                    'Proceed
                    If Not pr.CareHome Then
                        Me.counts.Total_Polypharmacy_Register.Incriment(1)
                        pr.PolyPatient = True
                    End If

                    Poly = addNode(ExcludedEntry, SVToolMain.TreeIcon.href, "Polypharmacy")
                    Poly.Tag = pInfo.Clone
                    addNode(Poly, SVToolMain.TreeIcon.symbol_noWork, pr.PolyDate.ToString("dd/MM/yyyy") & " - Added to Polypharmacy Register", , "Added to Polypharmacy register", Drawing.Color.DarkGreen)

                    'Look for reviews

                    rEvents = prrcs.Select(readcodes.GetWhere("assessment"), "StartDate ASC")

                    ' Same-day repeats are skipped by comparing each event with the previous
                    ' event's date. Example: PolyDate 01/05, year start 01/04, reviews on 20/04,
                    ' 10/06, 10/06 and 15/08. The 20/04 review is ignored as before PolyDate, the
                    ' first 10/06 claims, the second 10/06 is skipped, and 15/08 is listed as no
                    ' claim.
                    Dim LastRevDate As Date = Nothing
                    Dim IncludedPoly As Boolean = False

                    If rEvents.Length > 0 Then

                        For Each rEvent In rEvents

                            If rEvent.StartDate.Date <> LastRevDate Then

                                Dim ReadCodeDate As Date = rEvent.StartDate.Date


                                If rEvent.StartDate.Date >= pr.PolyDate.Date Then

                                    If ReadCodeDate >= startOfYear Then

                                        If Not IncludedPoly Then
                                            pr.PolyReviewDate = ReadCodeDate
                                            pr.ActivityThisPeriod = True
                                            IncludedPoly = True
                                            pr.PassPoly = True
                                            If pr.CareHome Then
                                                Me.counts.Total_CareHome_PolyAssess_This_Period.Incriment(1)
                                            Else
                                                Me.counts.Total_PolyAssess_This_Period.Incriment(1)
                                            End If

                                            addNode(Poly, SVToolMain.TreeIcon.pass, pr.PolyReviewDate.ToString("dd/MM/yyyy") & " - Polypharmacy Review: ", "Read code: " & rEvent.Readcode, "", Drawing.Color.DarkGreen)
                                        Else
                                            addNode(Poly, SVToolMain.TreeIcon.symbol_noWork, ReadCodeDate.ToString("dd/MM/yyyy") & " - Polypharmacy Review: no claim", "Read code: " & rEvent.Readcode, "A Polypharmacy claim has already been made during this financial year", Drawing.Color.DarkGray)
                                        End If
                                    Else
                                        ' Reviews on or after the register date but before
                                        ' startOfYear are shown as previous period.
                                        addNode(Poly, SVToolMain.TreeIcon.symbol_noWork, ReadCodeDate.ToString("dd/MM/yyyy") & " - Polypharmacy Review previous period", "Read code: " & rEvent.Readcode, "Polypharmacy Review previous period", Drawing.Color.DarkGray)
                                    End If
                                End If
                            End If
                            LastRevDate = rEvent.StartDate.Date
                        Next

                    Else
                        ' PolyReview is set only when no review code exists at all. It is not set
                        ' when reviews exist but none fall in the year.
                        addNode(Poly, SVToolMain.TreeIcon.fail, " Polypharmacy Review not recorded", " Polypharmacy Review has not been recorded", " Polypharmacy Review", Drawing.Color.Red)
                        pr.PolyReview = "Not Recorded"
                    End If

                    'Look for drugs stopped\changed

                    rEvents = prrcs.Select(readcodes.GetWhere("reviewed"), "StartDate DESC")
                    ' Every stopped or changed event is listed, whatever its date relative to the
                    ' year or the register date, and sets the matching row flag.
                    If rEvents.Length > 0 Then
                        For Each rEvent In rEvents
                            If readcodes.GetFlag(rEvent.Readcode) = 1 Then
                                'Stopped
                                addNode(Poly, SVToolMain.TreeIcon.bullet_delete, rEvent.StartDate.ToString("dd/MM/yyyy") & " - " & rEvent.Value, "Read code: " & rEvent.Readcode & " " & rEvent.Value, "Stopped " & rEvent.Value, Drawing.Color.DarkGray)
                                pr.StoppedDrugs = True
                            Else
                                'Changed
                                addNode(Poly, SVToolMain.TreeIcon.bullet_arrow_refresh, rEvent.StartDate.ToString("dd/MM/yyyy") & " - " & rEvent.Value, "Read code: " & rEvent.Readcode & " " & rEvent.Value, "Changed " & rEvent.Value, Drawing.Color.DarkGray)
                                pr.ChangedDrugs = True
                            End If
                        Next
                    End If

                    'Check for patient consent
                    rEvents = prrcs.Select(readcodes.GetWhere("consent"), "StartDate DESC")

                    ' The latest consent event sets Consent to true; with no consent event it is
                    ' set to false.
                    If rEvents.Length > 0 Then
                        addNode(Poly, SVToolMain.TreeIcon.comment, rEvents(0).StartDate.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(rEvents(0).Readcode) & "Consent", "Read code: " & rEvents(0).Readcode, "Consent " & rEvents(0).Value, Drawing.Color.DarkGray)
                        pr.Consent = True
                    Else
                        pr.Consent = False
                    End If
                End If
            Else
                If pr.CareHome Then
                    Dim PolyNode As TreeNode = addNode(ExcludedEntry, SVToolMain.TreeIcon.href, "Polypharmacy")
                    PolyNode.Tag = pInfo.Clone
                    addNode(PolyNode, SVToolMain.TreeIcon.symbol_noWork, "Polypharmacy not recorded", "Polypharmacy not recorded", "Polypharmacy", Drawing.Color.DarkGray)
                End If
            End If

            'Set icon is indicating pass or fail in this period
            If pr.ActivityThisPeriod Then
                ' Care home patients get pass or fail icons by the care home rule, others by their
                ' ACPA and polypharmacy passes. ActivityThisPeriod comes from any in-year
                ' medication review, elderly assessment, ACPA or polypharmacy review.
                If pr.CareHome Then
                    If pr.PassCareHome Then
                        ExcludedEntry.ImageIndex = 49
                        ExcludedEntry.SelectedImageIndex = 49
                    Else
                        ExcludedEntry.ImageIndex = 48
                        ExcludedEntry.SelectedImageIndex = 48
                    End If
                Else
                    ' For patients on both registers, each of the four pass combinations has its
                    ' own index. For patients on one register only, that register's pass decides
                    ' the index.
                    If pr.ACPAPatient And pr.PolyPatient Then
                        If pr.PassACPA And pr.PassPoly Then
                            ExcludedEntry.ImageIndex = 33
                            ExcludedEntry.SelectedImageIndex = 33
                        Else
                            If pr.PassACPA Then
                                ExcludedEntry.ImageIndex = 32
                                ExcludedEntry.SelectedImageIndex = 32
                            Else
                                If pr.PassPoly Then
                                    ExcludedEntry.ImageIndex = 30
                                    ExcludedEntry.SelectedImageIndex = 30
                                Else
                                    ExcludedEntry.ImageIndex = 29
                                    ExcludedEntry.SelectedImageIndex = 29
                                End If
                            End If
                        End If
                    Else
                        If pr.ACPAPatient Then
                            If pr.PassACPA Then
                                ExcludedEntry.ImageIndex = 31
                                ExcludedEntry.SelectedImageIndex = 31
                            Else
                                ExcludedEntry.ImageIndex = 28
                                ExcludedEntry.SelectedImageIndex = 28
                            End If
                        End If
                        If pr.PolyPatient Then
                            If pr.PassPoly Then
                                ExcludedEntry.ImageIndex = 27
                                ExcludedEntry.SelectedImageIndex = 27
                            Else
                                ExcludedEntry.ImageIndex = 26
                                ExcludedEntry.SelectedImageIndex = 26
                            End If
                        End If

                    End If
                End If
            Else
                ' With no in-year activity at all, care home patients get one index and everyone
                ' else gets index 0.
                If pr.CareHome Then
                    ExcludedEntry.ImageIndex = 50
                    ExcludedEntry.SelectedImageIndex = 50
                Else
                    ExcludedEntry.ImageIndex = 0
                    ExcludedEntry.SelectedImageIndex = 0
                End If
            End If

            'Financial summary

            If pr.PassCareHome Then AddClaim(pr, pr.ElderlyAssessDate, "Older Patients in Care Home", PaymentCareHome)

            'Add a reference to the node so it can be retrieved from the grid row
            pr.NodeID = nodes.addNode(ExcludedEntry)

        Else
            ' Excluded patients are filed under the Excluded parent and are never registered in
            ' nodes. Only included patients get a NodeID and, if they pass, the care home claim
            ' above.
            Me.Excluded.Nodes.Add(ExcludedEntry)
        End If

        Return pr.Included

    End Function

    ''' <summary>
    ''' Builds the end-of-run output from the counters. Money figures are counts times fee; for
    ''' example, 4 in-year non care home ACPAs give 4 × 60 = 240. Only the care home income reaches
    ''' the money lines, the budget comparison and the financial entry.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        ' The label states the cutoff applied in AuditPatient.
        Me.Excluded.Text = "Patients deducted before " & EScroSVNew.SVToolMain.startOfYear.ToString("dd/MM/yyyy")

        'ACPA
        Dim TotalACPAIncome As Integer = Me.counts.Total_ACPA_This_Period.Value * PaymentAlert


        'Care Home
        Dim TotalCareHomeIncome As Integer = Me.counts.Total_CareHome_ACPA_This_Period.Value + Me.counts.Total_CareHome_Rev_This_Period.Value


        Dim TotalPolyIncome As Integer = Me.counts.Total_PolyAssess_This_Period.Value * PaymentPoly


        Dim TotalPloyChIncome As Integer = Me.counts.Total_PassCareHome.Value * PaymentCareHome

        ' Non care home and care home figures are listed under separate headings, matching the
        ' split made in AuditPatient.
        output.AddSummary("Number of patients deceased\deducted", Me.counts.DeceasedDeducted.Value)
        output.AddSummary("ACPA Patients (non care home)")
        output.AddSummary("Number of patients on ACPA register", Me.counts.Total_ACPA_Register.Value)
        output.AddSummary("ACPA's completed during current financial year", Me.counts.Total_ACPA_This_Period.Value)
        output.AddSummary("Polypharmacy Patients (non care home)")
        output.AddSummary("Number of patients on Polypharmacy register", Me.counts.Total_Polypharmacy_Register.Value)
        output.AddSummary("Polypharmacy Reviews completed during current financial year", Me.counts.Total_PolyAssess_This_Period.Value)
        output.AddSummary("Care Home Patients")
        output.AddSummary("Number of patients in a Care Home", Me.counts.Total_CareHome.Value)
        output.AddSummary("Valid Frail Elderly Assessment claims during current financial year", Me.counts.Total_PassCareHome.Value)
        ' This line shows a sum of two counters, care home ACPAs plus the care home review
        ' counter; it is a count, not money.
        output.AddSummary("ACPA competed during current financial year", TotalCareHomeIncome)
        output.AddSummary("ePCS competed during current financial year", Me.counts.Total_PalliativePlan_This_Period.Value)
        output.AddSummary("Polypharmacy Reviews completed during current financial year", Me.counts.Total_CareHome_PolyAssess_This_Period.Value)

        ' The budget is looked up under the same service name passed to the base constructor.
        Dim Budget As Decimal = ServiceControls.getBudget("ACPA/Poly/Care Home")

        Dim TotalClaim As New Decimal(TotalACPAIncome + TotalPolyIncome + TotalPloyChIncome)

        output.AddMoney("Total income for Patients in Care Homes", TotalPloyChIncome)

        output.AddMoney("Budget", True)

        output.AddMoney("Annual Budget", Budget)

        ' The annual budget comparison is left out when the budget is zero.
        If Budget <> 0 Then
            output.AddAnnualBudget(TotalPloyChIncome, Budget)
        End If

        ' Legend for the icons used in the patient entry nodes.
        output.AddIcon(SVToolMain.TreeIcon.house, "Care Home Pass", "")
        output.AddIcon(SVToolMain.TreeIcon.to_do_list, "Care Home Fail", "")

        output.AddIcon(SVToolMain.TreeIcon.pass, "Passed", "")
        output.AddIcon(SVToolMain.TreeIcon.fail, "Failed", "")
        output.AddIcon(SVToolMain.TreeIcon.symbol_noWork, "Not applicable", "")
        output.AddIcon(SVToolMain.TreeIcon.href, "The left icon represents ACPA" & vbNewLine & _
                                   "The right icon represents Polypharmacy", "")

        ' Care home claims reach the financial summary as a count, the budget and the income.
        SVToolMain.AddToFinancial(_MainDataSet, "ACPA/Poly/Care Home (Care Home)", Me.counts.Total_PassCareHome.Value, Budget, TotalPloyChIncome)

    End Sub

    ''' <summary>
    ''' Enabled and included rows, sorted by surname, forename and date of birth, have their stored
    ''' nodes placed under an activity or no-activity parent according to ActivityThisPeriod. Empty
    ''' parents are not added, and the Excluded parent comes last.
    ''' </summary>
    Protected Overrides Sub LocalNodes()
        'Create the trees and pushing to respective family nodes
        Dim b As TreeNode
        Dim r As DataRow

        'Active
        Dim a As TreeNode

        Dim ActiveRows As DataRow() = _AuditTable.Select("Enabled = True AND Included = True", "Surname, Forename, DateOfBirth")


        'Add to list
        a = New TreeNode("Patients with activity this financial year")
        b = New TreeNode("Patients with NO activity this financial year")


        For Each r In ActiveRows

            Dim pr As AuditData.AnticCare_PatientsRow
            pr = r


            ' Using the patients NodeID locate the correct node
            Dim n As TreeNode
            ' NodeID was set in AuditPatient; a row whose node cannot be found is skipped.
            n = nodes.getNode(pr.NodeID)

            If Not IsNothing(n) Then
                If r("ActivityThisPeriod") Then
                    a.Nodes.Add(n)
                Else
                    b.Nodes.Add(n)
                End If
            End If
        Next

        If a.Nodes.Count > 0 Then AddTreeNode(a)
        If b.Nodes.Count > 0 Then AddTreeNode(b)


        'Add excluded last
        If Excluded.Nodes.Count > 0 Then AddTreeNode(Excluded)
    End Sub

#End Region


#Region "Register report"

    ''' <summary>
    ''' Binds the whole audit table, so the report reflects the flags written by the last
    ''' AuditPatient run. The three parameter names must match those defined in the report.
    ''' </summary>
    Protected Sub RegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuACPARegister.Click, BtnACPARegister.Click
        Dim CrReport As New hi_AntiCare_Register()
        Dim RepForm As New Reports("Anticipatory Care Register Report", CrReport)
        CrReport.SetDataSource(_AuditTable)
        CrReport.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        CrReport.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        CrReport.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        RepForm.Show()
    End Sub

    ''' <summary>
    ''' Same pattern as RegisterReport, using the polypharmacy register report.
    ''' </summary>
    Protected Sub PolyRegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPolyRegister.Click, BtnPolyRegister.Click
        Dim CrReport As New hi_Polypharmacy_Register()
        Dim RepForm As New Reports("Polypharmacy Register Report", CrReport)
        CrReport.SetDataSource(_AuditTable)
        CrReport.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        CrReport.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        CrReport.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        RepForm.Show()
    End Sub

    ''' <summary>
    ''' Same pattern again, using the care home register report.
    ''' </summary>
    Protected Sub CHRegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuCHRegister.Click, BtnCHRegister.Click
        Dim CrReport As New hi_CareHome_Register()
        Dim RepForm As New Reports("Care Home Register Report", CrReport)
        CrReport.SetDataSource(_AuditTable)
        CrReport.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        CrReport.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        CrReport.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        RepForm.Show()
    End Sub

#End Region

#Region "Summary"

    ''' <summary>
    ''' Text summary built from the same counters as CompleteAudit. The ACPA figure here adds the
    ''' reviewed counter to the in-year ACPAs, and both combined figures are counts, not money.
    ''' </summary>
    Public Overrides ReadOnly Property Summary() As String
        Get
            Dim TotalACPAIncome As Integer = Me.counts.Total_ACPA_This_Period.Value + Me.counts.Total_Reviewed_This_Period.Value
            Dim TotalCareHomeIncome As Integer = Me.counts.Total_CareHome_ACPA_This_Period.Value + Me.counts.Total_CareHome_Rev_This_Period.Value

            Return "ACPA/Poly/Care Home" & vbCrLf & vbCrLf & _
            "Number of patients deceased\deducted: " & Me.counts.DeceasedDeducted.Value & vbCrLf & _
            "ACPA Patients (non care home)" & vbCrLf & _
                "Number of patients on ACPA register: " & Me.counts.Total_ACPA_Register.Value & vbCrLf & _
                "Number of ACPA/Reviews completed during current financial year: " & TotalACPAIncome & vbCrLf & _
            "Polypharmacy Patients (non care home)" & vbCrLf & _
                "Number of of patients on Polypharmacy register: " & Me.counts.Total_Polypharmacy_Register.Value & vbCrLf & _
                "Number of Polypharmacy Reviews completed during current financial year: " & Me.counts.Total_PolyAssess_This_Period.Value & vbCrLf & _
            "Care Home Patients" & vbCrLf & _
                "Number of patients in a Care Home: " & Me.counts.Total_CareHome.Value & vbCrLf & _
                "Number of Valid Frail Elderly Assessments during current financial year: " & Me.counts.Total_PassCareHome.Value & vbCrLf & _
                "Number of ACPA/Reviews completed during current financial year: " & TotalCareHomeIncome & vbCrLf & _
                "Number of ePCS completed during current financial year: " & Me.counts.Total_PalliativePlan_This_Period.Value & vbCrLf & _
                "Number of Polypharmacy Reviews during current financial year: " & Me.counts.Total_CareHome_PolyAssess_This_Period.Value

        End Get
    End Property

    ''' <summary>
    ''' This service returns no extra summary data.
    ''' </summary>
    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""

        End Get
    End Property

    ''' <summary>
    ''' Clears state for a new run. Excluded is replaced because AuditPatient appends to it, and a
    ''' reused node would keep the previous run's patients.
    ''' </summary>
    Public Overrides Sub ResetService()
        MyBase.ResetService()
        'Create the excluded patients object
        Excluded = New TreeNode
    End Sub

#End Region

End Class
