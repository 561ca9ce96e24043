' Audits patients on an alcohol users enhanced service register, deciding for each patient whether
' the current episode of care earns a claim. AuditPatient reads the patient's coded records, finds
' the episode from its start and completion codes, and scores four criteria: diagnosis,
' counselling or detox, consumption and management plans. It writes the results into the patient's
' audit row and stores a tree node whose ID LocalNodes later uses to group patients. The
' AlcoholCounts object is shared with the base class and collects the totals that Summary and
' CompleteAudit report. DoManagementAudit and ManagementResult decide whether three distinct plan
' dates fall inside one 12-month window, and DebugPatient replays the same episode and plan logic
' for a single patient.
Imports System.Collections.ObjectModel
Imports System.Windows.Forms
Imports EScroSVNew.ServiceDebug
Imports EScroSVNew.SVToolMain

Public Class hi_AlcoholUsers_old
  Inherits EScroSVNew.EnhancedService

 
#Region "Definitions"
  ''' <summary>
  ''' Shadows hides any inherited member named Payment, so code in this class sees a payment value
  ''' of zero.
  ''' </summary>
  Protected Shadows Const Payment As Decimal = 0.0
#End Region

#Region "Private vars"
  ''' <summary>
  ''' Shared by all instances. It is the earliest date from which management plans are accepted, and
  ''' an audit whose AuditEnd falls before it never exports passing patients.
  ''' </summary>
  Private Shared ServiceStart As Date

  ''' <summary>
  ''' Holds nodes for patients whose episode completed before startOfYear. LocalNodes shows it only
  ''' when it has children, and ResetService replaces it so that nodes from one run do not carry
  ''' into the next.
  ''' </summary>
  Private Excluded As New TreeNode("Enhanced Service complete before start of financial year")

#End Region

#Region "Properties"
  ''' <summary>
  ''' Declared WithEvents so the Handles clauses below can bind to them. The menu item and
  ''' BtnRegister both open the register report.
  ''' </summary>
  Private WithEvents MenuRegister As New ToolStripMenuItem("Register")
  Private WithEvents BtnRegister As New Button
  Private WithEvents RadioByPatient As New RadioButton
#End Region


#Region "Counts"

  ''' <summary>
  ''' Fields are created by NewCount in the order shown. The inherited pass and fail counts hold
  ''' active patients, and the Inactive* counts hold patients flagged inactive at the audit end. The
  ''' per-criterion counts record passes only. Patients* counts add one per patient who has at least
  ''' one event of that detox type, while Total* counts add one for every such event.
  ''' </summary>
  Protected Class AlcoholCounts
    Inherits CountsClass
    Public InactivePass As CountItem = NewCount()
    Public InactiveFail As CountItem = NewCount()
    Public OnRegister As CountItem = NewCount()
    Public CommencedThisYear As CountItem = NewCount()
    Public CompletedThisYear As CountItem = NewCount()
    Public ActivePassDiag As CountItem = NewCount()
    Public ActivePassDetox As CountItem = NewCount()
    Public ActivePassCons As CountItem = NewCount()
    Public ActivePassMan As CountItem = NewCount()
    Public InactivePassDiag As CountItem = NewCount()
    Public InactivePassDetox As CountItem = NewCount()
    Public InactivePassCons As CountItem = NewCount()
    Public InactivePassMan As CountItem = NewCount()
    Public PatientsInHouse As CountItem = NewCount()
    Public PatientsAlcoholDetox As CountItem = NewCount()
    Public PatientsCommunityDetox As CountItem = NewCount()
    Public PatientsAdmittedDetox As CountItem = NewCount()
    Public TotalInHouse As CountItem = NewCount()
    Public TotalAlcoholDetox As CountItem = NewCount()
    Public TotalCommunityDetox As CountItem = NewCount()
    Public TotalAdmittedDetox As CountItem = NewCount()
    ''' <summary>
    ''' Active patients are split only into the inherited pass and fail counts, so their sum is
    ''' every included patient who was active at the audit end.
    ''' </summary>
    Public ReadOnly Property TotalActivePatients As Integer
      Get
        Return pass.Value + fail.Value
      End Get
    End Property
    Public ReadOnly Property TotalInactivePatients As Integer
      Get
        Return InactivePass.Value + InactiveFail.Value
      End Get
    End Property
  End Class
  ''' <summary>
  ''' Field initialisers run after MyBase.New and before the rest of the constructor body, so this
  ''' object already exists when the constructor hands it to the base class.
  ''' </summary>
  Protected counts As New AlcoholCounts

  ''' <summary>
  ''' These read-only wrappers expose single count values to callers and to Summary.
  ''' </summary>
  Public ReadOnly Property ActivePass As Integer
    Get
      Return counts.pass.Value
    End Get
  End Property
  Public ReadOnly Property ActiveFail As Integer
    Get
      Return counts.fail.Value
    End Get
  End Property
  Public ReadOnly Property InactivePass As Integer
    Get
      Return counts.InactivePass.Value
    End Get
  End Property
  Public ReadOnly Property InactiveFail As Integer
    Get
      Return counts.InactiveFail.Value
    End Get
  End Property
  Public ReadOnly Property RegisterSize As Integer
    Get
      Return counts.OnRegister.Value
    End Get
  End Property

#End Region


#Region "Sub new"
  Public Sub New(ByVal AuditTable As DataTable)
    MyBase.New(AuditTable, "Alcohol Users", False)

    ' Points the base class's counts at this AlcoholCounts instance, so base code and this class
    ' update and read the same totals.
    MyBase.counts = counts

    ' Adds the Register menu item, whose Click event is handled by RegisterReport.
    AddReportMenuItems(New ToolStripMenuItem() {MenuRegister})

    'Add readcodes
    'cycle
    readcodes.AddTrigger("", 1, "9k1..")
    ' The integer passed to readcodes.Add is the flag that GetFlag returns later. In the Cycle
    ' group, AuditPatient treats flag 1 as a start or extension and any other flag as a
    ' completion.
    readcodes.Add("Cycle", "continue", 1, "9k1..")
    ' Pairs each code with a term ID, which GetTermID supplies when a code insert is offered to
    ' the user in AuditPatient.
    readcodes.SetTermID("9k1..", "YanNQ")
    ' This code, with flag 2, is the one GetSingleReadCode("Cycle", 2) returns when a completion
    ' insert is offered.
    readcodes.Add("Cycle", "close", 2, "9k12.")
    readcodes.SetTermID("9k12.", "YanOX")

    'Diagnosis
    readcodes.Add("Diagnosis", "Alcohol abuse - unspecified", 0, "E2500")
    ' All diagnosis codes share flag 0; any of them within the episode satisfies the diagnosis
    ' criterion through DoDateAudit.
    readcodes.Add("Diagnosis", "Korsakov's alcoholic psychosis", 0, "E0110")
    readcodes.Add("Diagnosis", "Other alcoholic psychosis", 0, "E01y.")
    readcodes.Add("Diagnosis", "Alcohol dependence syndrome", 0, "E23..")
    readcodes.Add("Diagnosis", "Alcohol withdrawal syndrome", 0, "E01y0")
    readcodes.Add("Diagnosis", "Alcohol withdrawal delirium", 0, "E010.")

    'Detox
    readcodes.Add("Detox", "In-house counselling", 1, "9NJ1.")
    ' Detox flags 1 to 4 select the in-house, alcohol detox, community detox and admitted detox
    ' counters in AuditPatient.
    readcodes.Add("Detox", "Alcohol detox", 2, "8BA8.")
    readcodes.Add("Detox", "Community detox", 3, "9k10.")
    readcodes.Add("Detox", "Admitted for detox", 4, "8H35.")

    'Alcohol consumption
    readcodes.Add("Consumption", "", 0, "136%")

    'manplan
    readcodes.Add("ManPlan", "", 1, "661M.")

    ' The button and the menu item both lead to RegisterReport.
    BtnRegister.Text = "Register"
    AddReportButtons(New Button() {BtnRegister})

  End Sub
#End Region


#Region "Creating nodes"

  ''' <summary>
  ''' Rebuilds the tree by grouping included patients, then adds the excluded group collapsed
  ''' beneath the others.
  ''' </summary>
  Protected Overrides Sub LocalNodes()
    GroupByPatient()
    'Excluded Patients
    If Excluded.Nodes.Count > 0 Then
      Excluded.Collapse()
      AddTreeNode(Excluded)
    End If
  End Sub

  ''' <summary>
  ''' Like GroupByPatient, but each Active or Inactive group is split further into Passed and Failed
  ''' sub-nodes labelled with their counts.
  ''' </summary>
  Private Sub GroupByPass()
    'Organise into passes
    Dim passRows As DataRow() = _AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")

    'Get counts
    Dim passactive, failactive, passInactive, failInactive As New TreeNode

    ' The labels read the counts at the moment this runs, so they match the tree only after the
    ' audit has finished.
    passactive.Text = "Passed (" & counts.pass.Value & ")"
    passactive.ImageIndex = 12
    passactive.SelectedImageIndex = 12

    failactive.Text = "Failed (" & counts.fail.Value & ")"
    failactive.ImageIndex = 13
    failactive.SelectedImageIndex = 13

    passInactive.Text = "Passed (" & counts.InactivePass.Value & ")"
    passInactive.ImageIndex = 12
    passInactive.SelectedImageIndex = 12

    failInactive.Text = "Failed (" & counts.InactiveFail.Value & ")"
    failInactive.ImageIndex = 13
    failInactive.SelectedImageIndex = 13

    For Each r As DataRow In passRows
      ' NodeID was written by AuditPatient when it stored the node. Rows whose node cannot be
      ' found are left out of the tree.
      Dim pinfo As TreeNode = nodes.getNode(r("NodeID"))
      If Not pinfo Is Nothing Then
        If r("Active") Then
          If r("Pass") Then
            passactive.Nodes.Add(pinfo)
          Else
            failactive.Nodes.Add(pinfo)
          End If
        Else
          If r("Pass") Then
            passInactive.Nodes.Add(pinfo)
          Else
            failInactive.Nodes.Add(pinfo)
          End If
        End If
      End If
    Next

    'Active Patients
    Dim active As New TreeNode("Active patients")
    active.Tag = EScroSVNew.TreeInfo.ToolTipOnly("Passed: " & counts.pass.Value & vbNewLine & _
                                 "Failed: " & counts.fail.Value, "")
    ' Despite its variable name, this is the Inactive patients heading; its tooltip states the
    ' rule a claim must meet.
    Dim passedQualifyingNode As New TreeNode("Inactive patients")
    passedQualifyingNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly("For a patient to be valid for a claim they must either have completed the" & vbNewLine & _
                                                "enhanced service this financial year or have their treatment extended" & vbNewLine & _
                                "Passed: " & counts.InactivePass.Value & vbNewLine & _
                                 "Failed: " & counts.InactiveFail.Value, _
                                "Inactive Patients")

    'Add active passes and fails
    If passactive.Nodes.Count > 0 Then active.Nodes.Add(passactive)
    If failactive.Nodes.Count > 0 Then active.Nodes.Add(failactive)
    ' A group appears only when it has children, so an audit with no active patients shows no
    ' empty heading.
    If active.Nodes.Count > 0 Then active.Expand() : AddTreeNode(active)

    'Add inactive passes and fails
    If passInactive.Nodes.Count > 0 Then passedQualifyingNode.Nodes.Add(passInactive)

    If failInactive.Nodes.Count > 0 Then passedQualifyingNode.Nodes.Add(failInactive)
    If passedQualifyingNode.Nodes.Count > 0 Then passedQualifyingNode.Expand() : AddTreeNode(passedQualifyingNode)

  End Sub

  ''' <summary>
  ''' Splits included, enabled patients into Active and Inactive headings using each row's Active
  ''' column, in surname, forename and date of birth order.
  ''' </summary>
  Private Sub GroupByPatient()
    'Organise into passes
    Dim active, passedQualifyingNode As New TreeNode
    active.Text = "Active patients"
    active.Tag = EScroSVNew.TreeInfo.ToolTipOnly("Passed: " & counts.pass.Value & vbNewLine & _
                                                "Failed: " & counts.fail.Value, "")
    passedQualifyingNode.Text = "Inactive patients"
    passedQualifyingNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly("For a patient to be valid for a claim they must either have completed the" & vbNewLine & _
                                                "enhanced service this financial year or have their treatment extended" & vbNewLine & _
                                "Passed: " & counts.InactivePass.Value & vbNewLine & _
                                 "Failed: " & counts.InactiveFail.Value, _
                                "Inactive Patients")


    ' The sort order here sets the order of child nodes, because nodes are added while the rows
    ' are walked.
    Dim passRows As DataRow() = _AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")

    For Each r As DataRow In passRows
      Dim pinfo As TreeNode = nodes.getNode(r("NodeID"))
      If Not pinfo Is Nothing Then
        If r("Active") Then
          active.Nodes.Add(pinfo)
        Else
          passedQualifyingNode.Nodes.Add(pinfo)
        End If
      End If
    Next

    If active.Nodes.Count > 0 Then AddTreeNode(active)
    If passedQualifyingNode.Nodes.Count > 0 Then AddTreeNode(passedQualifyingNode)

  End Sub
#End Region

#Region "Audit"
  ''' <summary>
  ''' Returns True and fills the row's Criteria_*, Points and Pass columns when the episode has no
  ''' completion or completed on or after startOfYear. Otherwise the node goes under Excluded and is
  ''' never stored, so the row gets no NodeID. A patient passes only when all four criteria add a
  ''' point.
  ''' </summary>
  Protected Overrides Function AuditPatient(ByVal pinfo As EScroSVNew.TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean

    Dim includePatient As Boolean = False

    'Get Patients readcodes
    Dim rows As DataTable = GetPatientsReadcodes(DirectCast(pinfo, EScroSVNew.Patient).PatientKey)

    'Select the cycle rows
    Dim rcrows As DataRow() = rows.Select(readcodes.GetWhere("Cycle"), "StartDate DESC, ReadCode")


    Dim node As New TreeNode
    node.ForeColor = Color.BlueViolet

    node.Tag = pinfo

    'get completion / Expiry 
    Dim Completion As Date = Nothing 'Threshold for considering whether patient is active.
    Dim ReadCode As String = ""
    ' Starting at StartDate means the episode start can only move earlier, never later.
    Dim EarliestCycleStart As Date = StartDate
    Dim isOnRegister As Boolean = True
    Dim ExtendDates As New Collection(Of Date)

    ' Example: StartDate is day 100 and codes fall on days 400 (complete), 250 (start), 150
    ' (complete), 100 (start) and 50 (complete). Walking newest first, Completion becomes 400 and
    ' then 150. Days 250 and 100 are added as starts. Day 50 is on or before StartDate, so the
    ' loop exits. The result is Completion 150, the earliest completion after StartDate, and start
    ' dates older than day 50 are never read.
    For Each r As DataRow In rcrows
      Dim d As Date = CDate(r("StartDate")).Date
      'type 1= start, 2=complete

      'extended
      Select Case readcodes.GetFlag(r("ReadCode"))
        Case 1 'Start
          ExtendDates.Add(d)
          If d < EarliestCycleStart Then EarliestCycleStart = d
        Case Else 'end - only go forwards
          If d > StartDate Then
            Completion = d
            ReadCode = r("ReadCode")
          Else
            Exit For
          End If
      End Select
    Next


    PatientRow("InitialESDate") = EarliestCycleStart
    node.Text = EarliestCycleStart.ToString("dd/MM/yyyy") & " - " & _
                pinfo.NodeText(Nothing, "")

    ' Only an open episode counts towards the register size, and only a completed one records its
    ' completion date and code.
    If Completion = Nothing Then
      counts.OnRegister.Incriment(1)
    Else
      PatientRow("CompletionDate") = Completion
      PatientRow("CompletionReadCode") = ReadCode
      isOnRegister = False
      addNode(node, TreeIcon.Blank, Completion.ToString("dd/MM/yyyy") & _
              " - Enhanced Service Completed", "", "", Color.DarkGray, Nothing)
    End If
    PatientRow("OnRegister") = isOnRegister

    Dim LatestExtend As Date = Nothing
    'check dates after completion (pass and fail)
    For Each d As Date In ExtendDates
      If d <> EarliestCycleStart Then
        addNode(node, TreeIcon.Blank, d.ToString("dd/MM/yyyy") & _
                " - Enhanced Service Extended", "", "", Color.DarkGray, Nothing)
        LatestExtend = d
      End If
    Next

    If LatestExtend <> Nothing Then
      PatientRow("LatestESDate") = LatestExtend
    End If

    ' Example: if startOfYear is day 365, a completion on day 300 sends the patient to Excluded,
    ' while a completion on day 380 or no completion at all keeps them in.
    If Completion = Nothing Or Completion >= startOfYear Then
      'Patient is valid
      PatientRow("Included") = True
      includePatient = True

      ' Patients still on the register are offered an insert of the flag 2 cycle code, which would
      ' complete their episode.
      If isOnRegister Then
        Dim rc As String = readcodes.GetSingleReadCode("Cycle", 2)
        pinfo.AddReadCodeInsert(rc, readcodes.GetTermID(rc), "Complete Alcohol Users Enhanced Service", _
                                "If you continue this will add an alcohol users enhanced service complete read code (" & _
                                rc & ") to the patients record on the date selected below. " & vbNewLine & vbNewLine & _
                                "This patient will still appear on the SV Tool for this financial year unless removed " & _
                                "in a previous financial year.", True _
                              )
      End If

      If EarliestCycleStart >= startOfYear Then
        counts.CommencedThisYear.Incriment(1)
      End If

      Dim activeAtEnd As Boolean = True

      ' An open episode whose StartDate is more than a year before AuditEnd is inactive. For
      ' example, with AuditEnd on day 730, a StartDate of day 300 is earlier than day 365, so the
      ' patient is inactive. This flag then routes every criterion count to the Inactive* totals.
      If StartDate < AuditEnd.AddYears(-1) And Completion = Nothing Then
        activeAtEnd = False
        PatientRow("Active") = False

      End If


      Dim EndDate As Date
      ' Criteria are searched from the episode start to this date: AuditEnd for an open episode,
      ' or the completion date. Any completion reaching this point is on or after startOfYear, so
      ' it counts as completed this year.
      If Completion = Nothing Then
        EndDate = AuditEnd
      Else
        EndDate = Completion
        counts.CompletedThisYear.Incriment(1)
      End If

      'Start routine
      Dim diagItem As AuditResult
      Dim points As Integer = 0

      'Diagnosis
      diagItem = DoDateAudit("Diagnosis", EarliestCycleStart, EndDate, node, rows, readcodes.GetWhere("Diagnosis"), False, True)


      ' Each of the four criteria adds at most one point, and the pass test further down needs all
      ' four.
      If diagItem.pass Then
        points += 1
        If activeAtEnd Then
          counts.ActivePassDiag.Incriment(1)
        Else
          counts.InactivePassDiag.Incriment(1)
        End If

        PatientRow("Criteria_Diagnosis") = "Pass"
      Else
        PatientRow("Criteria_Diagnosis") = "Fail"
        addToFails(_MainDataSet, "Alcohol Users", "Diagnosis", diagItem.FailReason, PatientRow)
        _HasFails = True
      End If

      'Counselling ??
      Dim inHouse, Alco, Comm, Admit As Boolean
      inHouse = False : Alco = False : Comm = False : Admit = False

      ' Detox rows come newest first, so the loop can stop at the first event older than the
      ' episode.
      rcrows = rows.Select(readcodes.GetWhere("Detox"), "StartDate DESC")

      Dim detoxnode As New TreeNode
      Dim detoxRealpassdate As Date = Nothing

      For Each r As DataRow In rcrows
        Dim d As Date = CDate(r("StartDate")).Date
        ' Records the most recent detox event on or before EndDate, even one from before the
        ' episode. The fail message uses it as the last recorded result.
        If detoxRealpassdate = Nothing And d <= EndDate Then detoxRealpassdate = d
        ' Only events inside the episode window count. Every event adds to a Total* count, while
        ' the per-type flags ensure each patient is counted once in the Patients* counts below.
        If d >= EarliestCycleStart And d <= EndDate Then
          Dim flag As Integer = readcodes.GetFlag(r("ReadCode"))
          addNode(detoxnode, TreeIcon.Blank, d.ToString("dd/MM/yyyy") & " - " & _
                  readcodes.GetDescription(r("ReadCode")), "", "", Color.DarkGray, Nothing)
          Select Case flag
            Case 1
              inHouse = True
              counts.TotalInHouse.Incriment(1)
            Case 2
              Alco = True
              counts.TotalAlcoholDetox.Incriment(1)
            Case 3
              Comm = True
              counts.TotalCommunityDetox.Incriment(1)
            Case 4
              Admit = True
              counts.TotalAdmittedDetox.Incriment(1)
          End Select
        ElseIf d < EarliestCycleStart Then
          Exit For
        End If
      Next

      ' Any single event of the four detox types passes this criterion.
      If inHouse Or Alco Or Comm Or Admit Then
        addNode(node, TreeIcon.Tick, "In-house Counselling / Detoxification", _
              "Expand for a list of all In-house counselling and Detoxification", _
              "Counselling / Detoxification", Color.DarkGreen, detoxnode)
        points += 1

        If activeAtEnd Then
          counts.ActivePassDetox.Incriment(1)
        Else
          counts.InactivePassDetox.Incriment(1)
        End If

        If inHouse Then counts.PatientsInHouse.Incriment(1)
        If Alco Then counts.PatientsAlcoholDetox.Incriment(1)
        If Comm Then counts.PatientsCommunityDetox.Incriment(1)
        If Admit Then counts.PatientsAdmittedDetox.Incriment(1)

        PatientRow("Criteria_Detox") = "Pass"
      Else
        PatientRow("Criteria_Detox") = "Fail"

        ' The message names the end date only for completed episodes, because open episodes run to
        ' AuditEnd.
        Dim datrange As String = "Must be recorded at least once during the episode of care which started on " & EarliestCycleStart.ToString("dd/MM/yyyy")
        If Completion <> Nothing Then
          datrange = datrange & " and ended on " & EndDate.ToString("dd/MM/yyyy")
        End If

        If detoxRealpassdate = Nothing Then
          addNode(node, TreeIcon.Cross, "In-house Counselling / Detoxification - not recorded", _
                "No result recorded ever." & vbNewLine & datrange, _
                "Counselling / Detoxification", Color.Red, detoxnode)
          addToFails(_MainDataSet, "Alcohol Users", "In-house counselling / Detoxification", _
                    "In-house counselling / detoxification not recorded during the current episode of care. At least one item from this category must be recorded at least once during the episode of care. No result recorded ever.", _
                    PatientRow)
        Else
          addNode(node, TreeIcon.Cross, "In-house Counselling / Detoxification - not recorded", _
                "Last result recorded on " & detoxRealpassdate.ToString("dd/MM/yyyy") & vbNewLine & datrange, _
                "Counselling / Detoxification", Color.Red, detoxnode)
          addToFails(_MainDataSet, "Alcohol Users", "In-house counselling / Detoxification", _
                    "In-house counselling / detoxification not recorded during the current episode of care. At least one item from this category must be recorded at least once during the episode of care. Last result recorded on " & detoxRealpassdate.ToString("dd/MM/yyyy"), _
                    PatientRow)
        End If


        _HasFails = True
      End If

      'consumption
      Dim ConsItem As AuditResult

      ConsItem = DoDateAudit("Alcohol Consumption", EarliestCycleStart, EndDate, node, rows, readcodes.GetWhere("Consumption"), False, True)

      If ConsItem.pass Then
        points += 1
        If activeAtEnd Then
          counts.ActivePassCons.Incriment(1)
        Else
          counts.InactivePassCons.Incriment(1)
        End If

        PatientRow("Criteria_Consumption") = "Pass"
      Else
        PatientRow("Criteria_Consumption") = "Fail"
        addToFails(_MainDataSet, "Alcohol Users", "Alcohol Consumption", ConsItem.FailReason, PatientRow)
        _HasFails = True
      End If


      'Clinical Management Plans
      rcrows = rows.Select(readcodes.GetWhere("ManPlan"), "StartDate ASC")

      Dim ManPlanStart As Date
      ' Plans are searched from the later of the episode start and startOfYear, and never from
      ' before ServiceStart.
      If EarliestCycleStart > startOfYear Then
        ManPlanStart = EarliestCycleStart
      Else
        ManPlanStart = startOfYear
      End If

      If ManPlanStart < ServiceStart Then
        ManPlanStart = ServiceStart
      End If

      'Handle close dates
      Dim closeDate As Date

      ' This matches EndDate above: AuditEnd for an open episode, otherwise the completion date.
      If Completion = Nothing Then
        closeDate = AuditEnd
      Else
        closeDate = Completion
      End If

      ' This is the carry-over case. The service ran for at least a year before startOfYear, the
      ' episode began in the previous financial year, and it has completed. If last year's plans
      ' already passed on their own, only this year's plans may count. Otherwise plans from the
      ' episode start are accepted, even if that is earlier than ServiceStart.
      If startOfYear >= ServiceStart.AddYears(1) And _
      EarliestCycleStart >= startOfYear.AddYears(-1) And _
      EarliestCycleStart < startOfYear And _
      Completion <> Nothing Then
        'Always validate for first year of claiming from previous year
        'there has to be a claim for that year
        Dim ExtendRCStart As Date
        If EarliestCycleStart >= startOfYear.AddYears(-1) Then
          ExtendRCStart = EarliestCycleStart
        Else
          ExtendRCStart = startOfYear.AddYears(-1)
        End If
        Dim extendtest As ManagementResult = DoManagementAudit(rcrows, ExtendRCStart, (endOfYear.AddYears(-1)))
        If extendtest.Pass Then
          ManPlanStart = startOfYear
        Else
          ManPlanStart = EarliestCycleStart
        End If
      End If

      'Ok so now we have a start date we can do the search
      Dim manres As ManagementResult = DoManagementAudit(rcrows, ManPlanStart, closeDate)
      Dim manPlanNode As TreeNode

      If manres.Pass Then

        manPlanNode = addNode(node, TreeIcon.Tick, "Clinical management plans", _
                  "Expand to view all clinical management plans during the patients time on the register.", _
                  "Clinical Management Plans", Color.DarkGreen, Nothing)

        points += 1
        PatientRow("Criteria_ManPlan") = "Pass"

        If activeAtEnd Then
          counts.ActivePassMan.Incriment(1)
        Else
          counts.InactivePassMan.Incriment(1)
        End If

      Else
        Dim PlanCount As String = ""
        ' In the fail branch, every plan inside the window has at most one linked plan, so
        ' MaxPlans is at most 2. Case Else therefore covers zero plans.
        Select Case manres.MaxPlans
          Case 2 : PlanCount = "2 plans"
          Case 1 : PlanCount = "1 plan"
          Case Else : PlanCount = "No plans"
        End Select

        Dim Frowtext As String
        ' When the financial year starts on or before ServiceStart, the only rule that can block a
        ' plan is the ServiceStart date. Otherwise the note explains the carry-over conditions.
        If startOfYear <= ServiceStart Then
          Frowtext = "Only clinical management plans since the " & ServiceStart.ToLongDateString & " are accepted."
        Else
          Frowtext = "Clinical management plans from the previous financial year are only accepted if the following conditions are met:" & vbNewLine & vbNewLine & _
                     "  • The patient did not have 3 management plans during the previous financial year." & vbNewLine & _
                     "  • The patient started the episode of care during the previous financial year." & vbNewLine & _
                     "  • The patient completed the episode of care during the current financial year."
        End If

        Dim childText As String = ""
        If manres.HasManagementPlans Then
          childText = vbNewLine & vbNewLine & "Expand to view all clinical management plans during the patients time on the register."
        End If

        manPlanNode = addNode(node, TreeIcon.Cross, "Clinical management plans - " & PlanCount & " recorded", _
                "3 clinical management plans are required inside a 12 month period to generate a claim in the financial year when" & vbNewLine & _
                "the last plan is present." & vbNewLine & vbNewLine & _
                Frowtext & childText, _
                "Clinical Management Plans", Color.Red, Nothing)

        ' Both the message and PlanCount are stored so that the fails report shows how many plans
        ' were found.
        If startOfYear >= ServiceStart Then
          addToFails(_MainDataSet, "Alcohol Users", "clinical management plans", _
            PlanCount & " recorded. At least 3 clinical management plans are required inside a 12 month period to generate a claim in the financial year when the last plan is present. " & _
            "Only clinical management plans since the " & ServiceStart.ToLongDateString & " are accepted. " & _
            "Management plans from the previous financial year will only be carried over if the patient did not have 3 management plans in that year, " & _
            "the patient commenced the enhanced service in that year and the patient has completed the enhanced service in the current financial year.", PatientRow)
        Else
          addToFails(_MainDataSet, "Alcohol Users", "clinical management plans", _
          "This service commenced on " & ServiceStart.ToLongDateString & ", management plans will only be accepted from that date.", PatientRow)
        End If

        _HasFails = True

        PatientRow("Criteria_ManPlan") = PlanCount
      End If
      ' Plan nodes are rendered from the episode start, so plans outside the accepted search
      ' window still appear with a note explaining why they were skipped.
      manres.AddNodes(manPlanNode, EarliestCycleStart)

      ' An inactive patient still on the register, whose latest plan is within 335 days of the
      ' current clock time rather than AuditEnd, is offered the flag 1 cycle code to extend the
      ' episode.
      If activeAtEnd = False And isOnRegister = True And manres.HasManagementPlans Then
        'Extend
        If manres.MostRecentPlan >= Now.AddDays(-335) Then
          'service within 92%
          Dim rc As String = readcodes.GetSingleReadCode("Cycle", 1)
          pinfo.AddReadCodeInsert(rc, readcodes.GetTermID(rc), "Extend Alcohol Users Enhanced Service", _
                          "If you continue this will add an alcohol users enhanced service read code (" & _
                          rc & ") to the patients record on the date selected below.", True)
        End If
      End If


      PatientRow("Points") = points

      ' Four points means every criterion passed. The icon colour then shows whether the patient
      ' is still on the register.
      If points = 4 Then
        If activeAtEnd Then
          counts.pass.Incriment(1)
        Else
          counts.InactivePass.Incriment(1)
        End If

        PatientRow("Pass") = True
        If isOnRegister Then
          node.ImageIndex = TreeIcon.people_blue
          node.SelectedImageIndex = TreeIcon.people_blue
        Else
          node.ImageIndex = TreeIcon.people_red
          node.SelectedImageIndex = TreeIcon.people_red
        End If

        ' A passing patient is exported only when the audit period reaches ServiceStart.
        If AuditEnd >= ServiceStart Then
          AddToExport(_MainDataSet, PatientRow, "Alcohol Users", "", StartDate, 0, 0, 0)
        End If

      Else
        ' Failing patients can still be claimed manually through AllowForceClaim.
        pinfo.AllowForceClaim = True
        If activeAtEnd Then
          counts.fail.Incriment(1)
        Else
          counts.InactiveFail.Incriment(1)
        End If
        PatientRow("Pass") = False
        If isOnRegister Then
          node.ImageIndex = TreeIcon.people
          node.SelectedImageIndex = TreeIcon.people
        Else

          node.ImageIndex = TreeIcon.people_outline
          node.SelectedImageIndex = TreeIcon.people_outline
        End If

      End If


      ' The stored node's ID links this row to its node, which GroupByPatient and GroupByPass look
      ' up later.
      PatientRow("NodeID") = nodes.addNode(node)


    Else
      'Ignore patients who completed before the start of the year
      Excluded.Nodes.Add(node)
      PatientRow("Included") = False
      includePatient = False
    End If

    Return includePatient
  End Function

  ''' <summary>
  ''' Writes a criterion-by-criterion debug trace for one patient, using the same episode and plan
  ''' rules as AuditPatient.
  ''' </summary>
  Public Overrides Sub DebugPatient(patientKey As String)

    ' Quotes are doubled so the key is read as literal text in the filter, and a null key is
    ' treated as empty.
    Dim rows As DataRow() = _AuditTable.Select("PatientKey = '" & If(patientKey, "").Replace("'", "''") & "'")

    If rows.Length > 0 Then

    Else Return
    End If

    For Each row As DataRow In rows
      ' Only enabled rows are traced, with one trace for each matching row.
      If row("Enabled") Then
        Dim startDate As Date = row("StartDate")
        Dim PatStartDate As Date = startDate.Date
        Dim Readcode As String = row("Readcode")

        Dim rcrows As DataTable = GetPatientsReadcodes(patientKey)

        'Add to report
        Dim completionDate As New Date
        Dim CompletionReadCode As String = ""
        ' The StartDate variable is reused here as a temporary to hold the completion date.
        If Not IsDBNull(row("CompletionDate")) Then
          startDate = row("CompletionDate")
          completionDate = startDate.Date
        End If

        If Not IsDBNull(row("CompletionReadCode")) Then
          CompletionReadCode = row("CompletionReadCode")
        End If

        Dim debugDat As EScroSVNew.ServiceDebug.DebugPatient

        Dim Included As Boolean = True
        debugDat = e_PatientDebug.addPatient(patientKey, PatStartDate, Readcode, completionDate, CompletionReadCode)

        Dim EpisodeStart As Date = PatStartDate

        Dim dates As DataRow() = rcrows.Select(readcodes.GetWhere("Cycle"), "StartDate DESC, ReadCode")
        Dim completed As Boolean = False
        Dim criE As debugCriteria = debugDat.newCriteria("Episode start/stop", readcodes.GetWhere("Cycle"))
        criE.passed = True
        ' Unlike AuditPatient, this loop labels every cycle code instead of stopping early. Once a
        ' completion on or before the row's start is seen, completed becomes True and every older
        ' code is labelled as belonging to a previous episode.
        For Each r As DataRow In dates
          Dim TextLine As String = ""
          startDate = r("StartDate")
          Dim d As Date = startDate.Date
          'type 1= start, 2=complete
          Dim flag As Integer = readcodes.GetFlag(r("ReadCode"))
          If completed Then
            If flag = 1 Then
              TextLine = "ES commenced: Before current episode"
            Else
              TextLine = "ES completed: Before current episode"
            End If
          Else
            Select Case flag
              Case 1 'Start
                If d < EpisodeStart Then
                  EpisodeStart = d
                  TextLine = "ES commenced: Current episode of care"
                Else
                  TextLine = "ES commenced"
                End If

              Case Else
                If d > PatStartDate Then
                  ' The wording mirrors AuditPatient, which excludes patients whose completion
                  ' falls before startOfYear.
                  If d < startOfYear Then
                    TextLine = "ES complete for this episode of care before the start of the current financial year, patient excluded"
                  Else
                    TextLine = "ES complete for this episode of care"
                  End If
                Else
                  TextLine = "ES complete: before current episode of care"
                  completed = True
                End If

            End Select
          End If

          criE.addEvent(r("ReadCode"), d, "", r("Source"), TextLine)

        Next

        ' Criteria are replayed only for rows the audit included, with the same window from
        ' episode start to completion or AuditEnd.
        If row("Included") Then
          Dim EndDate As Date
          If completionDate = Nothing Then
            EndDate = AuditEnd
          Else
            EndDate = completionDate
          End If
          Dim cri As debugCriteria

          DebugDate("Diagnosis", EpisodeStart, EndDate, debugDat, rcrows, readcodes.GetWhere("Diagnosis"))
          DebugDate("In-house counselling/detox", EpisodeStart, EndDate, debugDat, rcrows, readcodes.GetWhere("detox"))
          DebugDate("Alcohol intake", EpisodeStart, EndDate, debugDat, rcrows, readcodes.GetWhere("Consumption"))

          'Clinical Management Plans
          dates = rcrows.Select(readcodes.GetWhere("ManPlan"), "StartDate ASC")

          Dim ManPlanStart As Date
          If EpisodeStart > startOfYear Then
            ManPlanStart = EpisodeStart
          Else
            ManPlanStart = startOfYear
          End If

          If ManPlanStart < ServiceStart Then
            ManPlanStart = ServiceStart
          End If

          'Handle close dates
          Dim closeDate As Date

          If completionDate = Nothing Then
            closeDate = AuditEnd
          Else
            closeDate = completionDate
          End If

          ' Repeats the carry-over decision from AuditPatient and also records the previous year's
          ' plan check as its own criterion.
          If startOfYear >= ServiceStart.AddYears(1) And _
          EpisodeStart >= startOfYear.AddYears(-1) And _
          EpisodeStart < startOfYear And _
          completionDate <> Nothing Then
            'Always validate for first year of claiming from previous year
            'there has to be a claim for that year
            Dim ExtendRCStart As Date
            If EpisodeStart >= startOfYear.AddYears(-1) Then
              ExtendRCStart = EpisodeStart
            Else
              ExtendRCStart = startOfYear.AddYears(-1)
            End If
            Dim extendtest As ManagementResult = DoManagementAudit(dates, ExtendRCStart, (endOfYear.AddYears(-1)))

            cri = debugDat.newCriteria("Management plan: previous year", readcodes.GetWhere("ManPlan"))
            extendtest.AddDebug(cri, EpisodeStart)

            If extendtest.Pass Then
              ManPlanStart = startOfYear
            Else
              ManPlanStart = EpisodeStart
            End If
          End If

          'Ok so now we have a start date we can do the search
          Dim manres As ManagementResult = DoManagementAudit(dates, ManPlanStart, closeDate)

          cri = debugDat.newCriteria("Management plans", readcodes.GetWhere("ManPlan"))
          manres.AddDebug(cri, EpisodeStart)

        End If
        End If
    Next

    ' The base class runs its own debug output after this class's criteria have been added.
    MyBase.DebugPatient(patientKey)
  End Sub

  ''' <summary>
  ''' Adds register totals to the output summary after the patient audits have finished.
  ''' </summary>
  Protected Overrides Sub CompleteAudit()
    output.AddSummary("Enhanced Service Register")
    output.AddSummary("Number of patients currently on the register", counts.OnRegister.Value)
    output.AddSummary("Number of active patients on the register", counts.TotalActivePatients)
    output.AddSummary("Number of inactive patients on the register", counts.TotalInactivePatients)
    output.AddSummary("Number of patients who commenced this year", counts.CommencedThisYear.Value)
    output.AddSummary("Number of patients who completed this year", counts.CompletedThisYear.Value)
  End Sub

  ''' <summary>
  ''' Returns a result that records every distinct plan date and, for each date on or after
  ''' SearchStart, how many later distinct dates fall within 12 months and by SearchEnd. The result
  ''' passes when any date has at least two, which means three plans in one window. RCrows must be
  ''' sorted ascending by StartDate.
  ''' </summary>
  Protected Overloads Function DoManagementAudit(ByVal RCrows As DataRow(), ByVal SearchStart As Date, ByVal SearchEnd As String) As ManagementResult
    'Management plan is fine provided there are two found with in a 365 day period
    'starting at the later of:
    ' 1) last management plan before and end date
    ' 2) Start of the year
    ' 3) 12 months prior to the start of the year

    Dim SearchResult As New ManagementResult(SearchStart, SearchEnd)
    If RCrows.Length > 0 Then
      Dim LastMan As Date
      Dim ManDate As Date

      ' Because the rows are sorted, repeated plans on the same day are next to each other, so
      ' comparing with the previous date keeps one entry per day.
      For Each r As DataRow In RCrows
        ManDate = CDate(r("StartDate")).Date

        If ManDate <> LastMan Then
          SearchResult.AddPlan(ManDate, r("ReadCode"), r("Source"))
        End If
        LastMan = ManDate
      Next
      Dim startF As Integer = 0
      For startF = 0 To RCrows.GetUpperBound(0)

        Dim startC As Integer = startF + 1
        Dim startDate As Date = CDate(RCrows(startF)("StartDate")).Date


        ' Plans before SearchStart cannot start a window. Example: with plans on days 10, 100, 200
        ' and 400, SearchStart day 0 and SearchEnd day 500, the window from day 10 reaches about
        ' day 375 and holds days 100 and 200, so the result passes.
        If startDate >= SearchStart Then

          If SearchResult.ReportFrom = -1 Then SearchResult.ReportFrom = startF

          'End before the close date
          Dim endDate As Date
          ' The window is capped at SearchEnd, so an open window cannot count plans recorded after
          ' the episode closes.
          If startDate.AddMonths(12) > CDate(SearchEnd) Then
            endDate = CDate(SearchEnd)
          Else
            endDate = startDate.AddMonths(12)
          End If

          Dim LinkedPlans As Integer = 0

          Dim LastLinkedDate As Date = Nothing
          If startC <= RCrows.GetUpperBound(0) Then
            LastLinkedDate = startDate
            For mc As Integer = startC To RCrows.GetUpperBound(0)
              Dim LinkedDate As Date = CDate(RCrows(mc)("Startdate")).Date
              ' Same-day repeats are counted once, and only dates strictly later than the window
              ' start are counted.
              If LastLinkedDate <> LinkedDate Then
                LastLinkedDate = LinkedDate
                If LinkedDate > startDate And LinkedDate <= endDate Then
                  LinkedPlans += 1
                End If
              End If
            Next
          End If
          SearchResult.SetLinkedPlans(startDate, LinkedPlans)
          If LinkedPlans >= 2 Then
            SearchResult.Pass = True
          End If

        End If
      Next

    End If

    Return SearchResult
  End Function

  ''' <summary>
  ''' Holds one entry per distinct plan date in ascending order, along with the search window. Its
  ''' AddNodes, AddDebug and MaxPlans members classify each plan from the LinkedPlans counts that
  ''' DoManagementAudit sets.
  ''' </summary>
  Protected Class ManagementResult
    Public Pass As Boolean = False
    Private Class ManResult
      Friend ManDate As New Date
      Friend ManReadCode As String = ""
      Friend LinkedPlans As Integer = 0
      Friend source As String = ""
    End Class
    Private ManResults As New Collection(Of ManResult)

    ''' <summary>
    ''' Index of the first row on or after SearchStart, or -1 when no such row exists.
    ''' </summary>
    Public ReportFrom As Integer = -1

    Private m_SearchStart As Date
    Private m_SearchEnd As Date
    Public Sub New(ByVal SearchStart As Date, ByVal SearchEnd As Date)
      m_SearchStart = SearchStart
      m_SearchEnd = SearchEnd
    End Sub
    Public Sub AddPlan(ByVal PlanDate As Date, ByVal PlanRC As String, ByVal Source As String)
      Dim ThisMan As New ManResult
      ThisMan.ManDate = PlanDate
      ThisMan.ManReadCode = PlanRC
      ThisMan.source = Source
      ManResults.Add(ThisMan)
    End Sub
    Public ReadOnly Property HasManagementPlans As Boolean
      Get
        If ManResults.Count > 0 Then Return True
        Return False
      End Get
    End Property
    ''' <summary>
    ''' Entries are added in ascending date order, so the last entry is the latest plan. With no
    ''' plans, the default Date is returned.
    ''' </summary>
    Public ReadOnly Property MostRecentPlan As Date
      Get
        If ManResults.Count > 0 Then Return ManResults(ManResults.Count - 1).ManDate
        Return Nothing
      End Get
    End Property
    ''' <summary>
    ''' Only the first entry with the matching date is updated, which is the single entry kept for
    ''' that day.
    ''' </summary>
    Public Sub SetLinkedPlans(ByVal InitialPlanDate As Date, ByVal LinkedPlans As Integer)
      For Each p As ManResult In ManResults
        If p.ManDate = InitialPlanDate Then
          p.LinkedPlans = LinkedPlans
          Exit For
        End If
      Next
    End Sub
    ''' <summary>
    ''' Shows plans from InitialStart to the search end. Plans before the search start are greyed
    ''' with a reason. A plan that starts a qualifying run sets ValidPlans to its link count, and
    ''' the following plans spend that allowance as ticks. Example: A has 2 links, so A, B and C are
    ''' all ticked, and a later D with no links gets a cross.
    ''' </summary>
    Public Sub AddNodes(ByVal manNode As TreeNode, ByVal InitialStart As Date)
      Dim ValidPlans As Integer = 0

      For Each p As ManResult In ManResults

        If p.ManDate >= InitialStart And p.ManDate <= m_SearchEnd Then
          If p.ManDate < m_SearchStart Then
            Dim NoteTextC As String
            ' The reason depends on the plan's date: on or before ServiceStart, within the
            ' previous financial year, or earlier than that.
            If p.ManDate <= ServiceStart Then
              NoteTextC = "Only clinical management plans from the " & ServiceStart.ToLongDateString & " are accepted"
            ElseIf p.ManDate >= startOfYear.AddYears(-1) And p.ManDate < startOfYear Then
              NoteTextC = "Clinical management plans from the previous financial year are only accepted if the following conditions are met:" & vbNewLine & vbNewLine & _
                          "  • The patient did not have 3 management plans during the previous financial year." & vbNewLine & _
                          "  • The patient started the episode of care during the previous financial year." & vbNewLine & _
                          "  • The patient completed the episode of care during the current financial year."
            Else
              NoteTextC = "Clinical management plans can only be accepted from the current and previous financial year"
            End If

            addNode(manNode, TreeIcon.Blank, p.ManDate.ToString("dd/MM/yyyy") & _
                     " - Clinical management plan", _
                     NoteTextC & vbNewLine & vbNewLine & _
                     "Read code: " & p.ManReadCode, _
                     "Clinical Management Plan on " & p.ManDate.ToString("dd/MM/yyyy"), Color.DarkGray, Nothing)

          ElseIf p.LinkedPlans >= 2 Then
            ValidPlans = p.LinkedPlans
            addNode(manNode, TreeIcon.Tick, p.ManDate.ToString("dd/MM/yyyy") & _
                   " - Clinical management plan", _
                   "Read code: " & p.ManReadCode, _
                   "Clinical Management Plan", Color.DarkGreen, Nothing)

          ElseIf ValidPlans > 0 Then
            'this plan was taken with two other plans
            ValidPlans -= 1
            addNode(manNode, TreeIcon.Tick, p.ManDate.ToString("dd/MM/yyyy") & _
                   " - Clinical management plan", _
                   "Read code: " & p.ManReadCode, _
                   "Clinical Management Plan", Color.DarkGreen, Nothing)

          Else
            'not with in a 12 month period along with 2 other plans
            addNode(manNode, TreeIcon.Cross, p.ManDate.ToString("dd/MM/yyyy") & _
                   " - Clinical management plan", _
                   "This clinical management plan was not recorded with in a 12 month period containing 2 other accepted plans" & vbNewLine & _
                   "Read code: " & p.ManReadCode, _
                   "Clinical Management Plan", Color.Red, Nothing)
          End If
        End If
      Next

    End Sub


    ''' <summary>
    ''' Uses the same classification as AddNodes but writes debug events, including plans outside
    ''' the episode, and marks the criterion passed when any plan starts a qualifying run.
    ''' </summary>
    Public Sub AddDebug(ByRef c As debugCriteria, ByVal InitialStart As Date)
      Dim ValidPlans As Integer = 0

      For Each p As ManResult In ManResults
        Dim NotesText As String = ""

        ' A default-Date plan is reported as a duplicate and is not classified.
        If p.ManDate <> Nothing Then
          If p.ManDate < InitialStart Then
            NotesText = "Skipped: before current episode"
          ElseIf p.ManDate >= InitialStart And p.ManDate <= m_SearchEnd Then
            If p.ManDate < m_SearchStart Then
              If m_SearchStart = ServiceStart Then
                NotesText = "Skipped: only clinical management plans since " & ServiceStart.ToLongDateString & " are accepted"
              Else
                NotesText = "Skipped: management plans from the previous financial year not accepted"
              End If
            ElseIf p.LinkedPlans >= 2 Then
              c.passed = True
              NotesText = "Passed: This plan is in a 12 month period along with the following " & p.LinkedPlans & " plans"
              ValidPlans = p.LinkedPlans
            ElseIf ValidPlans > 0 Then
              NotesText = "Passed: This plan is in a 12 month period with the preceding plans"
              ValidPlans -= 1
            Else
              NotesText = "Failed: Not with in a 12 month period with 2 more plans"
            End If
          Else
            NotesText = "Skipped: after current episode"
          End If
        Else
          NotesText = "Skipped: duplicate"
        End If

        c.addEvent(p.ManReadCode, p.ManDate, "", p.source, NotesText)
      Next

    End Sub

    ''' <summary>
    ''' Gives the size of the largest run, counting each plan plus its linked plans, among plans
    ''' inside the search window, or 0 when there are none. AuditPatient uses it to word the count
    ''' of plans recorded.
    ''' </summary>
    Public ReadOnly Property MaxPlans As Integer
      Get
        Dim ValidPlans As Integer = 0

        For Each p As ManResult In ManResults
          If p.ManDate >= m_SearchStart And p.ManDate <= m_SearchEnd Then
            If p.LinkedPlans + 1 > ValidPlans Then ValidPlans = p.LinkedPlans + 1
          End If
        Next

        Return ValidPlans
      End Get
    End Property

  End Class



#End Region

  ''' <summary>
  ''' The base reset runs first, then Excluded is replaced so the next audit starts with an empty
  ''' excluded group.
  ''' </summary>
  Public Overrides Sub ResetService()
    MyBase.ResetService()
    Excluded = New TreeNode("Enhanced Service complete before start of financial year")
  End Sub

  ''' <summary>
  ''' Rebuilds the tree only when the radio button becomes checked.
  ''' </summary>
  Private Sub RadioByPatient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioByPatient.Click
    If RadioByPatient.Checked Then createNodes()
  End Sub
#Region "Summary"
  ''' <summary>
  ''' Builds the summary text from the public count wrappers, so it reflects the most recent audit.
  ''' </summary>
  Public Overrides ReadOnly Property Summary As String
    Get
      Return "Alcohol Users" & vbNewLine & vbNewLine & _
             "Number of active patient claims: " & ActivePass & vbNewLine & _
             "Number of active patients failing: " & ActiveFail & vbNewLine & _
             "Number of inactive patients which would generate claims if active: " & InactivePass & vbNewLine & _
             "Number of inactive patients who are failing: " & InactiveFail & vbNewLine & _
             "Number of patients currently on the alcohol users register: " & RegisterSize
    End Get
  End Property

  Public Overrides ReadOnly Property SummaryData As String
    Get
      Return ""
    End Get
  End Property
#End Region

#Region "Reports"
  ''' <summary>
  ''' Runs for both the Register button and the menu item. It binds the whole audit table to the
  ''' report and supplies the practice name, practice code and audit end as parameters before
  ''' showing the viewer.
  ''' </summary>
  Private Sub RegisterReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRegister.Click, MenuRegister.Click
    Dim rep As New EScroSVNew.Reports
    Dim myReport As New hi_AlcoholUsers_Register


    rep.CrystalReportViewer1.ReportSource = myReport

    'Set paramiters
    myReport.SetDataSource(_AuditTable)
    myReport.ParameterFields.Item("PracticeName").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeName)
    myReport.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeCode)
    myReport.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(EScroSVNew.SVToolMain.AuditEnd)

    rep.Show()

  End Sub
#End Region

End Class
