' Audits patients on an alcohol users enhanced service register for one financial year, building
' the patient tree, counters, export rows and payment figures the host tool shows. The constructor
' registers the read code groups everything depends on: cycle codes mark a start or extension and
' a completion, and the diagnosis, detox, consumption and management plan groups are each worth
' one point. AuditPatient takes one patient's trigger date and audit row, writes its results into
' that row, bumps the shared AlcoholCounts and stores a tree node ID. LocalNodes later reads that
' ID to group patients as active or inactive. CompleteAudit turns the included count into budget
' figures, and ResetService replaces the excluded-patients node between runs.
Imports EScroSVNew

Public Class hi_AlcoholUsers
    Inherits EnhancedService
    ''' <summary>
    ''' Flat payment per included patient. CompleteAudit multiplies it by the Included count, so 10
    ''' included patients give 2131.10.
    ''' </summary>
    Protected Const Payment As Decimal = 213.11D
    Private Shared ServiceStart As DateTime

    ''' <summary>
    ''' Holds nodes of patients left out because their service completed before the start of the
    ''' year, but no more than a year before it. LocalNodes shows it collapsed after the patient
    ''' groups, and ResetService replaces it.
    ''' </summary>
    Private Excluded As New TreeNode

    Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Alcohol Users", False)
        ' Points the base class's counts field at this class's AlcoholCounts instance, so base
        ' code that increments pass and fail updates the same object that holds the extra
        ' counters. The field initializer has already run here, because VB runs initializers right
        ' after the MyBase.New call.
        MyBase.counts = counts
        AddReportMenuItems(MenuRegister)

        ' The trigger and the continue code are the same code. In the Cycle group, flag 1 means
        ' the service started or was extended and flag 2 means it was completed, which is how
        ' AuditPatient tells them apart.
        readcodes.AddTrigger("", 1, "9k1..")
        readcodes.Add("Cycle", "continue", 1, "9k1..")
        readcodes.SetTermID("9k1..", "YanNQ")
        readcodes.Add("Cycle", "close", 2, "9k12.")
        readcodes.SetTermID("9k12.", "YanOX")

        ' Diagnosis codes all carry flag 0. Any one of them inside the episode window earns the
        ' diagnosis point.
        readcodes.Add("Diagnosis", "Alcohol abuse - unspecified", 0, "E2500")
        readcodes.Add("Diagnosis", "Korsakov's alcoholic psychosis", 0, "E0110")
        readcodes.Add("Diagnosis", "Other alcoholic psychosis", 0, "E01y.")
        readcodes.Add("Diagnosis", "Alcohol dependence syndrome", 0, "E23..")
        readcodes.Add("Diagnosis", "Alcohol withdrawal syndrome", 0, "E01y0")
        readcodes.Add("Diagnosis", "Alcohol withdrawal delirium", 0, "E010.")

        ' Flags 1 to 4 choose which of the four detox booleans AuditPatient sets. Any one of them
        ' earns the detox point.
        readcodes.Add("Detox", "In-house counselling", 1, "9NJ1.")
        readcodes.Add("Detox", "Alcohol detox", 2, "8BA8.")
        readcodes.Add("Detox", "Community detox", 3, "9k10.")
        readcodes.Add("Detox", "Admitted for detox", 4, "8H35.")

        readcodes.Add("Consumption", "", 0, "136%")

        readcodes.Add("ManPlan", "", 1, "661M.")

        BtnRegister.Text = "Register"
        AddReportButtons(BtnRegister)
    End Sub

    ''' <summary>
    ''' The menu item and the button are both wired to RegisterReport.
    ''' </summary>
    Private WithEvents MenuRegister As New ToolStripMenuItem("Register")
    Private WithEvents BtnRegister As New Button
    Private WithEvents RadioByPatient As New RadioButton

    ''' <summary>
    ''' Extends the base counters with inactive pass/fail and register counters. Active patients are
    ''' counted in the base pass and fail items, so TotalActivePatients and TotalInactivePatients
    ''' together cover every included patient that AuditPatient scores.
    ''' </summary>
    Protected Class AlcoholCounts
        Inherits EnhancedService.CountsClass
        Public InactivePass As CountItem = NewCount()
        Public InactiveFail As CountItem = NewCount()
        Public Included As CountItem = NewCount()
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

        Public ReadOnly Property TotalActivePatients() As Integer
            Get
                Return pass.Value + fail.Value
            End Get
        End Property
        Public ReadOnly Property TotalInactivePatients() As Integer
            Get
                Return InactivePass.Value + InactiveFail.Value
            End Get
        End Property

        Public PatientsInHouse As CountItem = NewCount()
        Public PatientsAlcoholDetox As CountItem = NewCount()
        Public PatientsCommunityDetox As CountItem = NewCount()
        Public PatientsAdmittedDetox As CountItem = NewCount()
        Public TotalInHouse As CountItem = NewCount()
        Public TotalAlcoholDetox As CountItem = NewCount()
        Public TotalCommunityDetox As CountItem = NewCount()
        Public TotalAdmittedDetox As CountItem = NewCount()

    End Class

    Protected counts As New AlcoholCounts

    ''' <summary>
    ''' Read-only views over the counters. The active figures come from the base pass and fail
    ''' items.
    ''' </summary>
    Public ReadOnly Property ActivePass() As Integer
        Get
            Return counts.pass.Value
        End Get
    End Property
    Public ReadOnly Property ActiveFail() As Integer
        Get
            Return counts.fail.Value
        End Get
    End Property
    Public ReadOnly Property InactivePass() As Integer
        Get
            Return counts.InactivePass.Value
        End Get
    End Property
    Public ReadOnly Property InactiveFail() As Integer
        Get
            Return counts.InactiveFail.Value
        End Get
    End Property
    Public ReadOnly Property RegisterSize() As Integer
        Get
            Return counts.OnRegister.Value
        End Get
    End Property

    ''' <summary>
    ''' Relies on AuditPatient having stored a NodeID on each included row. The excluded group is
    ''' appended only when it has children, so an empty heading is never shown.
    ''' </summary>
    Protected Overrides Sub LocalNodes()
        GroupByPatient()
        If Excluded.Nodes.Count > 0 Then
            Excluded.Collapse()
            AddTreeNode(Excluded)
        End If
    End Sub
    Private Sub GroupByPatient()
        ' The heading totals come from the counters filled during scoring, not from the nodes
        ' added below.
        Dim root As New TreeNode("Active patients (" & counts.TotalActivePatients & ")")
        Dim rootInActive As New TreeNode("Inactive patients (" & counts.TotalInactivePatients & ")")
        ' Only rows that are both included and enabled are grouped, in surname, forename and birth
        ' date order. Rows whose NodeID does not resolve to a node are skipped.
        Dim ptrows As DataRow() = _AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")

        For Each ptrow As DataRow In ptrows
            Dim ptnode As TreeNode = nodes.getNode(ptrow.Item("NodeID"))
            If Not ptnode Is Nothing Then
                ' AuditPatient writes this column only when it marks a patient inactive; every
                ' other row keeps the value it already had.
                If ptrow.Item("Active") Then
                    root.Nodes.Add(ptnode)
                Else
                    rootInActive.Nodes.Add(ptnode)
                End If
            End If
        Next
        If root.Nodes.Count > 0 Then
            AddTreeNode(root)
        End If
        If rootInActive.Nodes.Count > 0 Then
            AddTreeNode(rootInActive)
        End If
    End Sub

    ''' <summary>
    ''' Scores one patient. It works out the episode of care from the cycle codes, decides
    ''' inclusion, checks the four criteria inside the episode window, and records the results on
    ''' PatientRow and in a tree under ctrlnode. Returns True when the patient is included this
    ''' year.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pinfo As TreeInfo, ByVal StartDate As DateTime, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        Excluded.Text = "Enhanced service complete before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")

        Dim included As Boolean = False
        ' This local ServiceStart is separate from the shared field of the same name. It begins at
        ' the trigger date and moves back to the earliest continue code found.
        Dim ServiceStart As Date
        Dim Latest1stServ As Date
        Dim List1stServ As ObjectModel.Collection(Of Date)
        Dim Onregister As Boolean

        Dim ptPatientsReadcodes As DataTable = GetPatientsReadcodes(pinfo.PatientKey)
        Dim ptrows As DataRow()

        ' Newest first, so completion codes after the trigger are met before the scan reaches
        ' older history.
        ptrows = ptPatientsReadcodes.Select(readcodes.GetWhere("Cycle"), "StartDate DESC, ReadCode")

        Dim ctrlnode As New TreeNode
        ctrlnode.ForeColor = Drawing.Color.BlueViolet
        ctrlnode.Tag = pinfo
        pinfo.AllowForceClaim = False
        pinfo.AllowDebug = True

        ' Nothing is the default Date value. Throughout this method it stands for "no completion".
        Dim CompletionDate As Date = Nothing
        Dim CompletionReadCode As String = ""

        ServiceStart = StartDate
        Onregister = True
        List1stServ = New ObjectModel.Collection(Of Date)
        For Each dr As DataRow In ptrows
            Dim examined As Date = CDate(dr("StartDate")).Date
            ' Each close code dated after StartDate replaces CompletionDate, so with newest-first
            ' order the earliest such completion wins. The first close code on or before StartDate
            ' ends the scan, so continue codes from before it are never collected. Example:
            ' StartDate 01/12/2017 with close codes on 01/03/2018 and 01/01/2018 gives a
            ' CompletionDate of 01/01/2018.
            Select Case readcodes.GetFlag(dr("ReadCode"))
                Case 1      '1st service 
                    List1stServ.Add(examined)
                    If examined < ServiceStart Then
                        ServiceStart = examined
                    End If
                Case Else
                    If examined > StartDate Then
                        CompletionDate = examined
                        CompletionReadCode = dr("ReadCode")
                    Else
                        Exit For
                    End If
            End Select
        Next

        PatientRow.Item("InitialESDate") = ServiceStart
        ctrlnode.Text = ServiceStart.ToString("dd/MM/yyyy") & " - " & pinfo.NodeText(Nothing, "")

        ' With no completion the patient stays on the register and is counted. A completion adds a
        ' grey "completed" node and takes the patient off the register.
        If CompletionDate = Nothing Then
            counts.OnRegister.Incriment(1)
        Else
            PatientRow.Item("CompletionDate") = CompletionDate
            PatientRow.Item("CompletionReadCode") = CompletionReadCode
            Onregister = False
            SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, CompletionDate.ToString("dd/MM/yyyy") & " - Enhanced Service Completed", "", "", Drawing.Color.DarkGray, Nothing)
        End If
        PatientRow.Item("OnRegister") = Onregister

        ' List1stServ is newest first, so this keeps the newest continue date that
        ' differs from ServiceStart. It stays at the default date when there is no extension.
        Latest1stServ = Nothing
        For Each servDate As Date In List1stServ
            If servDate <> ServiceStart Then
                SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, servDate.ToString("dd/MM/yyyy") & " - Enhanced Service Extended", "", "", Drawing.Color.DarkGray, Nothing)
                If Latest1stServ = Nothing Then Latest1stServ = servDate
            End If
        Next
        ' With no extension, LatestESDate is left untouched and Latest1stServ stays at the default
        ' date, so the criteria windows below have no lower bound.
        If Latest1stServ <> Nothing Then
            PatientRow.Item("LatestESDate") = Latest1stServ
        End If

        ' A patient is included if the service never completed, or completed on or after the start
        ' of the year. Earlier completions fall through to the Else branch at the end.
        If CompletionDate = Nothing Or CompletionDate >= SVToolMain.startOfYear Then
            PatientRow.Item("Included") = True
            included = True
            counts.Included.Incriment(1)
            If SVToolMain.YearEndAudit Then         '//new 12-02-18
                SVToolMain.AddToExport(_MainDataSet, PatientRow, ServiceName, "", StartDate, "0", 0, 0)
            End If

            Dim NewCode As String

            ' Patients still on the register are offered a completion code insert.
            If Onregister Then
                NewCode = readcodes.GetSingleReadCode("Cycle", 2)
                pinfo.AddReadCodeInsert(NewCode, readcodes.GetTermID(NewCode), "Complete Alcohol Users Enhanced Service", "If you continue this will add an alcohol users enhanced service complete read code (" & NewCode & ") to the patients record on the date selected below. " & vbCrLf & vbCrLf & "This patient will still appear on the SV Tool for this financial year unless removed in a previous financial year.", True)
            End If

            If ServiceStart >= SVToolMain.startOfYear Then counts.CommencedThisYear.Incriment(1)
            Dim StillActive As Boolean = True

            ' An episode whose trigger date is more than a year before the audit end, and that
            ' never completed, is inactive. Example: with AuditEnd 31/03/2019, a StartDate of
            ' 15/02/2018 falls before 31/03/2018, so Active is set False.
            If StartDate < SVToolMain.AuditEnd.AddYears(-1) And CompletionDate = Nothing Then          '//25-04-19
                StillActive = False
                PatientRow.Item("Active") = False
            End If

            ' sEnd closes every criteria window: the completion date when there is one, otherwise
            ' the audit end.
            Dim sEnd As Date
            If CompletionDate = Nothing Then
                sEnd = SVToolMain.AuditEnd
            Else
                sEnd = CompletionDate
                counts.CompletedThisYear.Incriment(1)
            End If

            ' One point per criterion; all four are needed to pass.
            Dim Points As Integer = 0
            '*************** Patients Diagnoses ***********************'
            ptrows = ptPatientsReadcodes.Select(readcodes.GetWhere("Diagnosis"), "StartDate DESC")
            Dim DiagNode As New TreeNode
            ' Rows are newest first. The first row inside Latest1stServ to sEnd passes. The first
            ' row older than Latest1stServ adds a red "not recorded" node and stops the loop. Rows
            ' after sEnd are passed over, and if no row decides, no node is added and
            ' Criteria_Diagnosis is not written.
            For Each dr As DataRow In ptrows
                Dim AlcDiag As Date = CDate(dr("StartDate")).Date
                If AlcDiag >= Latest1stServ And AlcDiag <= sEnd Then
                    Dim DiagFlag As Integer = readcodes.GetFlag(dr("ReadCode"))
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                           AlcDiag.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(dr("ReadCode")), _
                                           "Read code: " & dr("ReadCode"), _
                                           "Diagnosis", Drawing.Color.DarkGreen, DiagNode)
                    Points += 1
                    PatientRow.Item("Criteria_Diagnosis") = "Pass"
                    Exit For
                ElseIf AlcDiag < Latest1stServ Then
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                           "Diagnosis not recorded", _
                                           "Not recorded during the current episode of care", _
                                           "Diagnosis", Drawing.Color.Red, DiagNode)
                    Exit For
                End If
            Next

            '********************** Patients Counselling and Detox ******************'
            ptrows = ptPatientsReadcodes.Select(readcodes.GetWhere("Detox"), "StartDate DESC")
            Dim InHouse As Boolean = False
            Dim AlcoholDetox As Boolean = False
            Dim CommunityDetox As Boolean = False
            Dim AdmittedDetox As Boolean = False
            Dim DetoxNode As New TreeNode
            Dim LastDetox As Date = Nothing
            For Each dr As DataRow In ptrows
                Dim Detox As Date = CDate(dr("StartDate")).Date
                ' LastDetox keeps the newest record not after sEnd, whether or not it falls in the
                ' window. Only the failure message uses it.
                If LastDetox = Nothing And Detox <= sEnd Then LastDetox = Detox
                ' Every in-window record is listed under DetoxNode, not just the first one. The
                ' loop stops only at a record older than ServiceStart, so records between
                ' ServiceStart and Latest1stServ are passed over without stopping it.
                If Detox >= Latest1stServ And Detox <= sEnd Then
                    Dim flag As Integer = readcodes.GetFlag(dr("ReadCode"))
                    SVToolMain.addNode(DetoxNode, SVToolMain.TreeIcon.Blank, _
                                                          Detox.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(dr("ReadCode")), _
                                                          "Read code: " & dr("ReadCode"), _
                                                          "Counselling / Detoxification", Drawing.Color.DarkGray, Nothing)
                    Select Case flag
                        Case 1
                            InHouse = True
                        Case 2
                            AlcoholDetox = True
                        Case 3
                            CommunityDetox = True
                        Case 4
                            AdmittedDetox = True
                    End Select
                ElseIf Detox < ServiceStart Then
                    Exit For
                End If
            Next
            ' Any of the four detox flags earns the point.
            If InHouse Or AlcoholDetox Or CommunityDetox Or AdmittedDetox Then
                SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, "In-house Counselling / Detoxification", "Expand for a list of all In-house counselling and Detoxification", "Counselling / Detoxification", Drawing.Color.DarkGreen, DetoxNode)
                Points += 1
                PatientRow.Item("Criteria_Detox") = "Pass"
            Else
                PatientRow.Item("Criteria_Detox") = "Fail"
                ' No record on or before sEnd means the patient has never had counselling or
                ' detox recorded. Otherwise the newest earlier date is shown.
                If LastDetox = Nothing Then
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, "In-house Counselling / Detoxification - not recorded", "Not recorded ever.", _
                                               "Counselling / Detoxification", Drawing.Color.Red, DetoxNode)
                Else
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, "In-house Counselling / Detoxification - not recorded", "Last result recorded on " & LastDetox.ToString("dd/MM/yyyy"), _
                                               "Counselling / Detoxification", Drawing.Color.Red, DetoxNode)
                End If
            End If

            '********************** Consumption Check *****************************'
            ptrows = ptPatientsReadcodes.Select(readcodes.GetWhere("Consumption"), "StartDate DESC")
            Dim ConsNode As New TreeNode
            ' Follows the same newest-first rule as the diagnosis check, except that a record
            ' older than Latest1stServ also writes Fail. When no record decides,
            ' Criteria_Consumption is left unwritten.
            For Each dr As DataRow In ptrows
                Dim Consumption As Date = CDate(dr("StartDate")).Date
                If Consumption >= Latest1stServ And Consumption <= sEnd Then
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                            Consumption.ToString("dd/MM/yyyy") & " - Alcohol Consumption", _
                                            "Read code: " & dr("ReadCode"), _
                                            "Alcohol Consumption", Drawing.Color.DarkGreen, ConsNode)
                    Points += 1
                    PatientRow.Item("Criteria_Consumption") = "Pass"
                    Exit For
                ElseIf Consumption < Latest1stServ Then
                    SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                           "Alcohol Consumption not recorded", _
                                           "Not recorded during the current episode of care", _
                                           "Alcohol Consumption", Drawing.Color.Red, ConsNode)
                    PatientRow.Item("Criteria_Consumption") = "Fail"
                    Exit For
                End If
            Next

            '*************** Management Plan Check *****************************'
            ptrows = ptPatientsReadcodes.Select(readcodes.GetWhere("ManPlan"), "StartDate ASC")

            Dim managestart As Date
            ' Plans are searched from the later of the service start and the start of the year, up
            ' to the completion date or the audit end. Example: a service started 10/10/2016, in a
            ' year starting 01/04/2018, is searched from 01/04/2018.
            If ServiceStart > SVToolMain.startOfYear Then
                managestart = ServiceStart
            Else
                managestart = SVToolMain.startOfYear
            End If

            Dim manageend As Date
            If CompletionDate = Nothing Then
                manageend = SVToolMain.AuditEnd
            Else
                manageend = CompletionDate
            End If

            ' The rows were sorted oldest first for DoManagementAudit, which needs that order to
            ' skip duplicate dates and to chain forward.
            Dim ManAudit As ManagementResult = DoManagementAudit(ptrows, managestart, manageend)

            Dim ManPlanNode As TreeNode
            ' The node is green when a qualifying chain exists. It is red with the plans listed
            ' when plans exist but none chain, and red with no plan children when there are no
            ' plans.
            If ManAudit.Pass Then
                ManPlanNode = SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                             "Clinical Management Plans", _
                                             "Expand to view all Clinical Management Plans during the patients time on the register.", _
                                             "Clinical Management Plans", Drawing.Color.DarkGreen, Nothing)
                Points += 1
                PatientRow.Item("Criteria_ManPlan") = "Pass"
            ElseIf ManAudit.HasManagementPlans Then
                ManPlanNode = SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                             "Clinical Management Plans", _
                                             "Expand to view all Clinical Management Plans during the patients time on the register.", _
                                             "Clinical Management Plans", Drawing.Color.Red, Nothing)
            Else
                ManPlanNode = SVToolMain.addNode(ctrlnode, SVToolMain.TreeIcon.Blank, _
                                             "No Clinical Management Plans", _
                                             "No Management Plans this financial year", _
                                             "Clinical Management Plans", Drawing.Color.Red, Nothing)
            End If
            ' Lists each plan from ServiceStart up to the search end under the management node,
            ' coloured by whether it belongs to a qualifying chain.
            ManAudit.AddNodes(ManPlanNode, ServiceStart)


            ' An inactive patient who is still on the register, with a plan within the last 335
            ' days of the current clock (not of AuditEnd), is offered a continue code that would
            ' extend the service.
            If StillActive = False And Onregister = True And ManAudit.HasManagementPlans Then
                If ManAudit.MostRecentPlan >= Now.AddDays(-335) Then
                    NewCode = readcodes.GetSingleReadCode("Cycle", 1)
                    pinfo.AddReadCodeInsert(NewCode, readcodes.GetTermID(NewCode), "Extend Alcohol Users Enhanced Service", "If you continue this will add an alcohol users enhanced service read code (" & NewCode & ") to the patients record on the date selected below.", True)
                End If
            End If

            PatientRow.Item("Points") = Points

            ' Four points means every criterion passed. StillActive splits pass and fail into the
            ' active and inactive counters.
            If Points = 4 Then
                If StillActive Then
                    counts.pass.Incriment(1)
                Else
                    counts.InactivePass.Incriment(1)
                End If
                PatientRow.Item("Pass") = True
                If Onregister Then
                    ctrlnode.ImageIndex = 0
                    ctrlnode.SelectedImageIndex = 0
                Else
                    ctrlnode.ImageIndex = 0
                    ctrlnode.SelectedImageIndex = 0
                End If
            Else
                If StillActive Then
                    counts.fail.Incriment(1)
                Else
                    counts.InactiveFail.Incriment(1)
                End If
                PatientRow.Item("Pass") = False
                If Onregister Then
                    ctrlnode.ImageIndex = 0
                    ctrlnode.SelectedImageIndex = 0
                Else
                    ctrlnode.ImageIndex = 0
                    ctrlnode.SelectedImageIndex = 0
                End If
            End If
            ' GroupByPatient later looks up this returned node ID to place the patient's node.
            PatientRow.Item("NodeID") = nodes.addNode(ctrlnode)

        Else
            ' Only completions within the year before the start of the year go into the excluded
            ' group; older ones are left out of the tree. Example: for a year starting 01/04/2018,
            ' completions from 01/04/2017 onward are listed.
            If CompletionDate >= SVToolMain.startOfYear.AddYears(-1) Then Excluded.Nodes.Add(ctrlnode)
            PatientRow.Item("Included") = False
            included = False
        End If
        Return included
    End Function

    ''' <summary>
    ''' Reports the register size and the active/inactive split, then values the register at Payment
    ''' per included patient against the configured budget.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("Alcohol Users")
        output.AddSummary("Enhanced Service Register")
        output.AddSummary("Number of patients on the register during this financial year", counts.Included.Value)
        output.AddSummary("Number of active patients", counts.TotalActivePatients)
        output.AddSummary("Number of inactive patients", counts.TotalInactivePatients)
        output.AddMoney("Budget", True)
        output.AddMoney("Annual Budget", CDbl(Budget))
        ' The budget comparison is skipped when no budget is set. The financial record is still
        ' written with the same total.
        If Budget <> 0 Then output.AddAnnualBudget(counts.Included.Value * Payment, Budget)
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName, counts.Included.Value, Budget, Payment * counts.Included.Value)
    End Sub

    ''' <summary>
    ''' Collects distinct management plan dates with the number of later plans chained to each.
    ''' DoManagementAudit fills it, and AuditPatient reads Pass, HasManagementPlans, MostRecentPlan
    ''' and AddNodes.
    ''' </summary>
    Protected Class ManagementResult
        Private Class ManResult
            Friend ManDate As Date = Nothing
            Friend ManReadCode As String = ""
            Friend LinkedPlans As Integer = 0
            Friend source As String = ""
        End Class
        Public Pass As Boolean = False
        ''' <summary>
        ''' Kept in the order the plans were added, which is ascending date when DoManagementAudit
        ''' fills it. MostRecentPlan relies on that order.
        ''' </summary>
        Private ManResults As New ObjectModel.Collection(Of ManResult)
        ''' <summary>
        ''' Set by DoManagementAudit to the index, in the caller's rows, of the first plan on or
        ''' after the search start. It stays -1 when there is none.
        ''' </summary>
        Public ReportFrom As Integer = -1
        Private m_SearchStart As Date
        Private m_SearchEnd As Date
        Public Sub New(ByVal SearchStart As Date, ByVal SearchEnd As Date)
            m_SearchStart = SearchStart
            m_SearchEnd = SearchEnd
        End Sub
        Public Sub AddPlan(ByVal PlanDate As Date, ByVal PlanRC As String, ByVal Source As String)
            Dim newplan As New ManResult
            newplan.ManDate = PlanDate
            newplan.ManReadCode = PlanRC
            newplan.source = Source
            ManResults.Add(newplan)
        End Sub
        Public ReadOnly Property HasManagementPlans() As Boolean
            Get
                If ManResults.Count > 0 Then Return True
                Return False
            End Get
        End Property
        Public ReadOnly Property MostRecentPlan() As Date
            Get
                ' Returns the last added entry, which is the newest when plans are added in
                ' ascending order, or the default date when the collection is empty.
                If ManResults.Count > 0 Then Return ManResults(ManResults.Count - 1).ManDate
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Only the first entry with that date is updated. Dates are distinct when added through
        ''' DoManagementAudit.
        ''' </summary>
        Public Sub SetLinkedPlans(ByVal InitialPlanDate As Date, ByVal LinkedPlans As Integer)
            For Each m As ManResult In ManResults
                If m.ManDate = InitialPlanDate Then
                    m.LinkedPlans = LinkedPlans
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' MansToInclude carries a chain forward. A plan with two or more links is green and makes
        ''' that many following plans green too; any other plan is red. Example: A (2 links), B, C,
        ''' D (0 links) shows A, B and C green and D red.
        ''' </summary>
        Public Sub AddNodes(ByVal manNode As TreeNode, ByVal InitialStart As Date)
            Dim MansToInclude As Integer = 0
            For Each m As ManResult In ManResults
                If m.ManDate >= InitialStart And m.ManDate <= m_SearchEnd Then
                    If m.ManDate < m_SearchStart Then

                    ElseIf m.LinkedPlans >= 2 Then
                        MansToInclude = m.LinkedPlans
                        SVToolMain.addNode(manNode, SVToolMain.TreeIcon.Blank, _
                                             m.ManDate.ToString("dd/MM/yyyy") & " - Clinical management plan", _
                                                          "Read code: " & m.ManReadCode, _
                                                          "Clinical Management Plan", Drawing.Color.DarkGreen, Nothing)
                    ElseIf MansToInclude > 0 Then
                        MansToInclude -= 1
                        SVToolMain.addNode(manNode, SVToolMain.TreeIcon.Blank, _
                                             m.ManDate.ToString("dd/MM/yyyy") & " - Clinical management plan", _
                                                           "Read code: " & m.ManReadCode, _
                                                           "Clinical Management Plan", Drawing.Color.DarkGreen, Nothing)
                    Else
                        SVToolMain.addNode(manNode, SVToolMain.TreeIcon.Blank, _
                                             m.ManDate.ToString("dd/MM/yyyy") & " - Clinical management plan", _
                                                           "This clinical management plan was not recorded with in a 12 month period containing 2 other accepted plans" & vbNewLine _
                                                           & "Read code: " & m.ManReadCode, _
                                                           "Clinical Management Plan", Drawing.Color.Red, Nothing)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Size of the longest chain that starts inside the search window, counting the starting
        ''' plan itself. It is 0 when no plan falls in the window.
        ''' </summary>
        Public ReadOnly Property MaxPlans() As Integer
            Get
                Dim FoundPlans As Integer = 0
                For Each m As ManResult In ManResults
                    If m.ManDate >= m_SearchStart And m.ManDate <= m_SearchEnd Then
                        If m.LinkedPlans + 1 > FoundPlans Then FoundPlans = m.LinkedPlans + 1
                    End If
                Next
                Return FoundPlans
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Expects the rows oldest first. SearchEnd arrives as text here: the Date the caller passes is
    ''' converted to a string and turned back with CDate wherever it is compared.
    ''' </summary>
    Protected Function DoManagementAudit(ByVal RCrows As DataRow(), ByVal SearchStart As Date, ByVal SearchEnd As String) As ManagementResult
        Dim Result As New ManagementResult(SearchStart, SearchEnd)

        If RCrows.Length > 0 Then
            Dim PlanStartDate As Date = Nothing
            ' Records each distinct plan date from SearchStart onward. A row dated the same day as
            ' the previous row is skipped; this collapses duplicates only because the rows are
            ' sorted.
            For Each ptmanrow As DataRow In RCrows
                Dim ManDate As Date = CDate(ptmanrow("StartDate")).Date                  'ManDate is the raw management plan date from DB
                If ManDate >= SearchStart Then
                    If ManDate <> PlanStartDate Then
                        Result.AddPlan(ManDate, ptmanrow("ReadCode"), ptmanrow("Source"))
                    End If
                End If
                PlanStartDate = ManDate
            Next

            Dim LinkedPlans As Integer
            Dim ChainFrom As Integer
            ' For each row on or after SearchStart, counts the distinct later plan dates within 12
            ' months of it, capped at SearchEnd. Two links, meaning three plans, set Pass.
            ' Example: plans on 01/05/2018, 01/08/2018 and 01/11/2018 with SearchEnd 31/03/2019
            ' give the first plan a chain end of 31/03/2019 and 2 links.
            For n As Integer = 0 To RCrows.GetUpperBound(0)
                Dim ManDate As Date = CDate(RCrows(n)("StartDate"))                 'ManDate is the raw management plan date from DB
                Dim ManPlan As Date = ManDate.Date                                  'ManPlan is the most recent management plan to test for linked plans
                If ManPlan >= SearchStart Then                                      'M plan is conducted inside financial year
                    If Result.ReportFrom = -1 Then Result.ReportFrom = n
                    ChainFrom = n + 1
                    Dim ChainTo As Date = ManPlan.AddMonths(12)
                    If ChainTo > CDate(SearchEnd) Then ChainTo = CDate(SearchEnd)
                    PlanStartDate = Nothing
                    LinkedPlans = 0
                    If ChainFrom <= RCrows.GetUpperBound(0) Then
                        PlanStartDate = ManPlan
                        For m As Integer = ChainFrom To RCrows.GetUpperBound(0)
                            Dim T2ManDate As Date = CDate(RCrows(m)("Startdate"))
                            Dim T2ManPlan As Date = T2ManDate.Date
                            ' Comparing with the previous date stops two rows on the same day from
                            ' counting as two links.
                            If PlanStartDate <> T2ManPlan Then
                                PlanStartDate = T2ManPlan
                                If T2ManPlan > ManPlan And T2ManPlan <= ChainTo Then LinkedPlans += 1
                            End If
                        Next
                    End If
                    Result.SetLinkedPlans(ManPlan, LinkedPlans)
                    If LinkedPlans >= 2 Then Result.Pass = True
                End If
            Next
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Starts each run with a fresh excluded group, so nodes from a previous audit do not carry
    ''' over.
    ''' </summary>
    Public Overrides Sub ResetService()
        MyBase.ResetService()
        Excluded = New TreeNode("Enhanced Service complete before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy"))
    End Sub

    ''' <summary>
    ''' Rebuilds the tree only when the button becomes checked.
    ''' </summary>
    Private Sub RadioByPatient_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles RadioByPatient.Click
        If RadioByPatient.Checked Then
            createNodes()
        End If
    End Sub

    Public Overrides ReadOnly Property Summary() As String
        Get
            ' Gives the same figures as the opening summary lines of CompleteAudit, as plain text.
            Return "Alcohol Users" & vbNewLine & vbNewLine & "Number of patients on the register during this financial year: " & _
                counts.Included.Value & vbNewLine & _
                "Number of active patients: " & counts.TotalActivePatients & vbNewLine & _
                "Number of inactive patients: " & counts.TotalInactivePatients

        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Opens the register report with the whole audit table as its data source, passing the
    ''' practice name, practice code and audit end as parameters.
    ''' </summary>
    Private Sub RegisterReport(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BtnRegister.Click, MenuRegister.Click

        Dim rca As New Reports()
        Dim cr As New hi_AlcoholUsers_Register
        rca.CrystalReportViewer1.ReportSource = cr

        cr.SetDataSource(_AuditTable)
        cr.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        cr.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        cr.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        rca.Show()
    End Sub

    Public Overrides Sub DebugPatient(ByVal patientKey As String)
        ' Single quotes in the key are doubled so the key can sit inside the Select filter's
        ' string literal.
        Dim ptRows As DataRow() = _AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'")
        If ptRows.Length > 0 Then
            ' Each enabled audit row for the patient is registered with the debug view, using its
            ' trigger date and code and any stored completion. A missing completion falls back to
            ' the default date and an empty string.
            For Each dr As DataRow In ptRows
                If dr("Enabled") Then
                    Dim StartDate As Date = CDate(dr("StartDate")).Date
                    Dim TriggerReadcode As String = dr("Readcode")
                    Dim PatientsReadcodes As DataTable = GetPatientsReadcodes(patientKey)

                    Dim contServDate As Date = Nothing
                    Dim contServRC As String = ""
                    If Not IsDBNull(dr("CompletionDate")) Then contServDate = CDate(dr("CompletionDate")).Date
                    If Not IsDBNull(dr("CompletionReadCode")) Then contServRC = dr("CompletionReadCode")

                    Dim patientdebug As ServiceDebug.DebugPatient = e_PatientDebug.addPatient(patientKey, StartDate, TriggerReadcode, contServDate, contServRC)
                    Dim OnRegister As Boolean = True

                End If
            Next

            ' The base debug runs once, after all rows, and only when the patient has audit rows.
            MyBase.DebugPatient(patientKey)
        End If
    End Sub

End Class
