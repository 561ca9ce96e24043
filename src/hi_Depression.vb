' Runs the Depression enhanced service audit over a practice extract and presents the results as a
' patient tree, summary figures and a register report. The constructor registers the trigger and
' the Episode, Diagnosis, PHQ9, BPA, management plan and self-help codes. DoAudit then walks every
' patient row that FillPatients places in AuditTable. For each one it rebuilds the episode from
' its codes and scores up to three points: diagnosis, PHQ9, and a chain of management plans from
' DoManagementAudit. It writes the outcome back into the row and adds a node to the shared
' ServiceNodes store. createNodes must only be called after DoAudit has set AuditState; it
' regroups those stored nodes, either A–Z or by diagnosis.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain
Imports System.Collections.ObjectModel

Public Class hi_Depression

#Region "Payments"
    ''' <summary>
    ''' Regional per-patient rates, picked in DoAudit from CHP as the higher (PaymentSpec) or lower
    ''' (PaymentGeneral) amount written to each row's Payment column.
    ''' </summary>
    Protected Const PaymentHigherNorth As Decimal = 0
    Protected Const PaymentLowerNorth As Decimal = 0
    Protected Const PaymentHigherMid As Decimal = 0
    Protected Const PaymentLowerMid As Decimal = 0
    Protected Const PaymentHigherSouthEast As Decimal = 0
    Protected Const PaymentLowerSouthEast As Decimal = 0

    ''' <summary>
    ''' Flat rate used only for the expected spend figure: Included count times this value, so 40
    ''' included patients give 4262.00.
    ''' </summary>
    Protected Const Payment As Decimal = 106.55D
#End Region

    ''' <summary>
    ''' Collects patients whose service completed in the previous financial year; it is filled in
    ''' DoAudit and shown by createNodes under a heading set at the end of DoAudit.
    ''' </summary>
    Dim TreeExcluded As New TreeNode
    ''' <summary>
    ''' TriggerErrors is filled by FillPatients; UnhandledErrors gets one node for each patient row
    ''' that threw inside the audit loop. Both are shown only when the error menu is checked.
    ''' </summary>
    Dim TriggerErrors As New TreeNode("Trigger Errors")
    Dim UnhandledErrors As New TreeNode("Unhandled Errors")
    Protected ReadCodes As New ReadCodeList
    Private output As New OutputDisplay
    ''' <summary>
    ''' Counter keys are built in DoAudit by joining "Active " or "Inactive " with a suffix, so the
    ''' two halves must keep matching these exact strings; for example "Inactive " &amp; "PassMan"
    ''' must exist here.
    ''' </summary>
    Protected counts As New CountObject("Active Passed Higher", _
                                        "Active Passed Lower", _
                                        "Active Failed Higher", _
                                        "Active Failed Lower", _
                                        "Inactive Passed Higher", _
                                        "Inactive Passed Lower", _
                                        "Inactive Failed Higher", _
                                        "Inactive Failed Lower", _
                                        "OnRegister", _
                                        "RemovedThisYear", _
                                        "Active PassDiag", _
                                        "Active PassPHQ9", _
                                        "Active PassMan", _
                                        "Inactive PassDiag", _
                                        "Inactive PassPHQ9", _
                                        "Inactive PassMan", _
                                        "ActiveOnReg", _
                                        "Included")
    Public Const Scripts = "'0403%'"

#Region "Table Info"
    Protected Const ServiceName As String = "Depression"
    Protected Const ServiceCode As String = "3751"
#End Region


#Region "Audit Variables"
    Private AuditState As Boolean
    Private Tab As ServiceTab

    ''' <summary>
    ''' WithEvents lets reportRegister and the CheckedChanged handlers attach through Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents BtnRegister As New Button
    ''' <summary>
    ''' Keeps every audited patient node under the id stored in that row's NodeID column, so the
    ''' grouping methods can fetch the same node again without rebuilding it.
    ''' </summary>
    Private nodes As New ServiceNodes
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByDiag As New RadioButton

    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable
#End Region

#Region "Menus"
    Private errorMenu As ToolStripMenuItem

    Private WithEvents menuRegister As New ToolStripMenuItem("Register")

    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuRegister)
#End Region

    ''' <summary>
    ''' Collects per-patient debug entries built by DebugPatient and writes them to the Debug table.
    ''' </summary>
    Private depressionDebug As New ServiceDebug(ServiceName)

    ''' <summary>
    ''' Stays True until DoAudit finds at least one triggered patient row.
    ''' </summary>
    Private a_noPatients As Boolean = True

#Region "Management Table"
    ''' <summary>
    ''' Shared by all instances; each new instance empties it, if one has been set, before
    ''' registering its codes.
    ''' </summary>
    Private Shared _ManagementTable As DataTable = Nothing

    ''' <summary>
    ''' DataTable.Clone copies only the column layout, so the stored table always starts with no
    ''' rows.
    ''' </summary>
    Public Shared Sub SetManagementTable(ByVal ManagementTable As DataTable)
        _ManagementTable = ManagementTable.Clone
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    Public Sub AddReportMenu(ByVal reportsMenu As System.Windows.Forms.ToolStripMenuItem)
        ' The Contains check keeps the service's menu from being added twice when this is called
        ' again.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub


    Public ReadOnly Property getTab() As System.Windows.Forms.TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        output.render(Tab)
    End Sub
#End Region

    ''' <summary>
    ''' DestTable is cloned, so AuditTable has the destination's columns but its own rows. source is
    ''' kept by reference, and DoAudit and DebugPatient read and write its ReadCodes, Scripts and
    ''' Debug tables.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef DestTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        AuditTable = DestTable.Clone

        Tab = New ServiceTab(ServiceName, treeImages) 'create the tab
        errorMenu = errors

        If _ManagementTable IsNot Nothing Then _ManagementTable.Clear()

        'Populate the read code array
        ReadCodes.AddTrigger("", 0, New String() {"9k4.."})
        ' Episode flag 1 marks a completed service and flag 2 a continued one. DoAudit branches on
        ' these flag numbers and looks up their single code with GetReadCodes("Episode", n).
        ReadCodes.Add("Episode", "Complete", 1, New String() {"9k40."})
        ReadCodes.SetTermID("9k40.", "YanOZ")
        ReadCodes.Add("Episode", "Continue", 2, New String() {"9k4.."})
        ReadCodes.SetTermID("9k4..", "YanNg")

        ' Diagnosis flags 1–10 are mapped in DoAudit to the DiagSort groups Mild (1–2), Moderate
        ' (3–4), Severe (5–8), Bi-polar (9) and Other (10). The lower-case words in the
        ' descriptions are also what DoDateAudit's Firstonly ranking searches for.
        ReadCodes.Add("Diagnosis", "single episode - mild", 1, New String() {"E1121", "Eu320"})
        ReadCodes.Add("Diagnosis", "recurring episode - mild", 2, New String() {"E1131", "Eu330"})
        ReadCodes.Add("Diagnosis", "single episode - moderate", 3, New String() {"E1122", "Eu321"})
        ReadCodes.Add("Diagnosis", "recurring episode - moderate", 4, New String() {"E1132", "Eu331"})
        ReadCodes.Add("Diagnosis", "single episode - severe", 5, New String() {"E1123", "Eu322"})
        ReadCodes.Add("Diagnosis", "recurring episode - severe", 6, New String() {"E1133", "Eu332"})
        ReadCodes.Add("Diagnosis", "single episode - severe + psychosis", 7, New String() {"E1124"})
        ReadCodes.Add("Diagnosis", "recurring episode - severe + psychosis", 8, New String() {"E1134"})
        ReadCodes.Add("Diagnosis", "manic depression (Bipolar)", 9, New String() {"E1160"})
        ReadCodes.Add("Diagnosis", "other depression diagnosis", 10, New String() {"E0013", "E0021", "E1120", "E112z", "E1130", "E113z", "E118.", "E11y2", "E11z2", "E135.", "E2003", "E291.", "E2B..", "E2B1."})
        ' Flag 0 groups that are only ever searched through GetWhere and never ranked.
        ReadCodes.Add("PHQ9", "", 0, New String() {"388f."})
        ReadCodes.Add("BPA", "", 0, New String() {"38G5."})
        ReadCodes.Add("ManPlan", "", 0, New String() {"8BK0."})
        ReadCodes.Add("Self Help", "", 0, New String() {"8HHq."})

        BtnRegister.Text = "Register"
        Tab.AddReportButtons(BtnRegister)

        radioBtnFullList.Text = "Full A-Z List"
        radioBtnByDiag.Text = "Diagnosis"
        ' Setting Checked here raises CheckedChanged, but createNodes does nothing until
        ' AuditState is True, so no tree is built before the audit.
        radioBtnFullList.Checked = True
        Tab.AddGroupButtons(radioBtnFullList, radioBtnByDiag)
    End Sub

#Region "ErrorHandling"
    Public ReadOnly Property GetTriggers() As String()
        Get
            Return ReadCodes.GetTriggers(0)
        End Get
    End Property

    Public ReadOnly Property GetReadCodes() As String()
        Get
            Return ReadCodes.GetReadCodes
        End Get
    End Property

    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    ''' <summary>
    ''' Has no effect until DoAudit has finished. Each error group is added or removed only when it
    ''' holds nodes, matching what createNodes would show.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState = False Then Exit Sub
        If state = True Then
            If TriggerErrors.Nodes.Count > 0 Then
                TriggerErrors.Collapse()
                Tab.addNode(TriggerErrors)
            End If

            If UnhandledErrors.Nodes.Count > 0 Then
                UnhandledErrors.Collapse()
                Tab.addNode(UnhandledErrors)
            End If
        Else
            If TriggerErrors.Nodes.Count > 0 Then Tab.removeNode(TriggerErrors)
            If UnhandledErrors.Nodes.Count > 0 Then Tab.removeNode(UnhandledErrors)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Built from the counters, so it only has figures after DoAudit has run. "Included" counts
    ''' every patient kept for this financial year, active or not.
    ''' </summary>
    Public ReadOnly Property Summary() As Object
        Get
            Return "Depression" & vbNewLine & vbNewLine & "Number of patients on the register during this financial year: " & counts.GetCount("Included").ToString & vbNewLine & "Number of active patients: " & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower") + counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower").ToString) & vbNewLine & "Number of inactive patients: " & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower") + counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower").ToString) & vbNewLine
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of active patients that scored all three points, higher plus lower
    ''' payment. Inactive passes are not part of the returned value.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim eScompletePaymentSpec As String = ServiceName
        Dim eScompletePaymentGeneral As String = ServiceName
        Dim PaymentSpec As Decimal
        Dim PaymentGeneral As Decimal

        ' North gets the Higher/No Payment labels only when AuditEnd is on or after the fixed
        ' cutoff literal. Mid always gets Higher/Lower. South East and any other value keep the
        ' plain service name, and unknown CHP values fall back to the North rates.
        If CHP = "North" Then
            PaymentSpec = PaymentHigherNorth
            PaymentGeneral = PaymentLowerNorth

            If AuditEnd >= #4/1/2010# Then
                eScompletePaymentSpec = ServiceName & " - Higher"
                eScompletePaymentGeneral = ServiceName & " - No Payment"
            End If

        ElseIf CHP = "Mid" Then
            PaymentSpec = PaymentHigherMid
            PaymentGeneral = PaymentLowerMid
            eScompletePaymentSpec = ServiceName & " - Higher"
            eScompletePaymentGeneral = ServiceName & " - Lower"
        ElseIf CHP = "South East" Then
            PaymentSpec = PaymentHigherSouthEast
            PaymentGeneral = PaymentLowerSouthEast
        Else
            PaymentSpec = PaymentHigherNorth
            PaymentGeneral = PaymentLowerNorth
        End If

        Dim StartTime As DateTime = Now
        Dim Budget As Decimal = ServiceControls.getBudget(ServiceName)
        Dim expectedSpend As Decimal = 0

        ' Fills AuditTable with one row per patient matching the trigger WHERE clause. Trigger
        ' problems go into TriggerErrors.
        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors, "", False)

        If AuditTable.Rows.Count > 0 Then


            ' Per-row share of the progress bar: with 8 rows each step is 12.5, so the bar reaches
            ' 100 after the last row.
            Dim progressStep As Decimal = 100 / AuditTable.Rows.Count
            Dim progress As Decimal = 0
            Dim idx As String

            worker.ReportProgress(0)

            Me.a_noPatients = False

            For Each pRow As DataRow In AuditTable.Rows
                ' A failure anywhere in one patient's audit is caught below, so one bad row cannot
                ' stop the rest of the audit.
                Try

                    Dim SearchDate As Date
                    Dim SurName As String = StrConv(pRow.Item("Surname"), VbStrConv.ProperCase)
                    Dim ForeName As String = StrConv(pRow.Item("Forename"), VbStrConv.ProperCase)
                    Dim DoB As Date = pRow.Item("DateOfBirth")
                    Dim CHINumber As String = ""
                    ' CHINumber may be null in the extract and is left empty in that case. The
                    ' name and date columns are assumed present, and the catch block handles them
                    ' if they are not.
                    If IsDBNull(pRow.Item("CHINumber")) = False Then CHINumber = pRow.Item("CHINumber")
                    Dim EpisodeStart As Date = CDate(pRow.Item("StartDate")).Date
                    Dim readcode As String = pRow.Item("ReadCode")
                    Dim Include As Boolean = True
                    Dim Active As Boolean = True
                    Dim onRegister As Boolean = True
                    Dim points As Integer = 0
                    Dim Diagnosis As String = ""
                    Dim DiagnosisText As String = ""
                    Dim onAntidepressant As Boolean = False
                    Dim patientKey As String = pRow.Item("PatientKey")
                    Dim comment As String = ""

                    SetStatusText("Depression: Auditing " & SurName & ", " & ForeName)

                    'Extract the last date, and readcode from the Episode
                    Dim pNode As New TreeNode
                    Dim pInfo As New TreeInfo(pRow, ServiceName)

                    pNode.Tag = pInfo
                    pInfo.IsMainNode = True
                    pInfo.AllowDebug = True
                    pInfo.AllowForceClaim = False
                    pInfo.ToolTipTitle = SurName & ", " & ForeName

                    ' Copies only this patient's code rows into a private table, so every later
                    ' Select in the loop searches just their history.
                    Dim ReadCodeTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    For Each prow2 As DataRow In MainDataSet.Tables("ReadCodes").Select("PatientKey = '" & patientKey & "'")
                        ReadCodeTable.ImportRow(prow2)
                    Next
                    pNode.ForeColor = Color.BlueViolet
                    ' Episode rows newest first. Flag 2 (continue) rows are all collected, and
                    ' latestDate is pulled back to the earliest one before EpisodeStart. Any other
                    ' Episode row dated after EpisodeStart becomes CompleteDate. Because older
                    ' rows come later, the completion kept is the oldest one still after
                    ' EpisodeStart. The scan stops at the first non-continue row on or before
                    ' EpisodeStart.
                    Dim srows() As DataRow = ReadCodeTable.Select(ReadCodes.GetWhere("Episode"), "StartDate DESC")
                    Dim Flag As Integer = srows.Length
                    Dim CompleteDate As Date = Nothing
                    Dim CompleteReadcode As String = ""
                    Dim latestDate As Date = EpisodeStart
                    Dim ESextended As New Collection(Of Date)
                    For Each prow2 As DataRow In srows
                        Dim TempDate As Date = CDate(prow2.Item("StartDate")).Date
                        Select Case ReadCodes.GetFlag(prow2.Item("ReadCode"))
                            Case 2
                                ESextended.Add(TempDate)

                                If TempDate < latestDate Then latestDate = TempDate
                            Case Else
                                If TempDate > EpisodeStart Then
                                    CompleteDate = TempDate
                                    CompleteReadcode = prow2.Item("ReadCode")
                                Else
                                    Exit For
                                End If
                        End Select
                    Next

                    ' latestDate is the start of the current episode of care and is used below as
                    ' the lower bound for self-help, diagnosis, PHQ9 and plan checks.
                    pNode.Text = pInfo.NodeText(latestDate, "")

                    Dim latestESDate As Date = Nothing

                    ' Each continue date other than latestDate becomes a child node. Inserting at
                    ' index 0 while iterating newest first leaves the children oldest first.
                    ' latestESDate ends as the last date taken, which is the oldest one not equal
                    ' to latestDate.
                    For Each esDate As Date In ESextended
                        If esDate <> latestDate Then
                            Dim esNode As New TreeNode("" & esDate.ToString("dd/MM/yyyy") & " - Enhanced Service Extended")
                            esNode.ForeColor = Color.DarkGray
                            esNode.Tag = pInfo.Clone
                            pNode.Nodes.Insert(0, esNode)
                            latestESDate = esDate
                        End If
                    Next


                    ' Stays at the default Date value when the patient has no extra continue
                    ' codes.
                    pRow.Item("LatestESDate") = latestESDate

                    'Check if the ES has ended.
                    If CompleteDate = Nothing Then
                    Else
                        pRow("CompleteDate") = CompleteDate
                        pRow("CompleteReadCode") = CompleteReadcode

                        'Check that the complete date is not less than this year
                        If CompleteDate < startOfYear Then
                            Include = False
                        End If

                        onRegister = False

                        AddNode(pNode, TreeIcon.Normal, CompleteDate.ToString("dd/MM/yyyy") & " - Enhanced Service Completed", "", "", Color.DarkGray, Nothing)
                    End If

                    ' onRegister is True only when no completion date was found in the episode
                    ' scan.
                    pRow("OnRegister") = onRegister

                    Dim actText As String = "Active "

                    If onRegister Then
                        counts.Incriment("OnRegister")

                        ' The complete-service insert is offered only when exactly one flag 1
                        ' Episode code is registered, so idx is unambiguous.
                        Dim CompleteReadcodes() As String = ReadCodes.GetReadCodes("Episode", 1)

                        If CompleteReadcodes.Length = 1 Then
                            idx = CompleteReadcodes(0)
                            pInfo.AddReadCodeInsert(idx, ReadCodes.GetTermID(idx), "Complete Depression Enhanced Service", "If you continue this will add a Depression enhanced service complete read code (9k40.) to the patients record on the date selected below. " & vbNewLine & vbNewLine & "This patient will still appear on the SV Tool for this financial year unless removed in a previous financial year.", True)

                            ' An on-register episode older than a year at AuditEnd counts as
                            ' inactive. For example, an episode starting 13 months before AuditEnd
                            ' gives start plus 12 months, which is before AuditEnd.
                            If EpisodeStart.AddYears(1) < AuditEnd Then
                                Active = False
                                actText = "Inactive "
                            End If
                        End If
                    End If

                    '_____________________________
                    '        Check Searches       
                    '-----------------------------

                    pRow.Item("Active") = Active
                    pRow.Item("Included") = Include
                    pRow.Item("CommenceDate") = latestDate

                    If Include = True Then
                        counts.Incriment("Included")
                        ' Export rows are written only for a year-end audit, and only for included
                        ' patients.
                        If YearEndAudit = True Then AddToExport(MainDataSet, pRow, ServiceName, "", EpisodeStart, "0", 0, 0)

                        Dim ScriptTable As DataTable = MainDataSet.Tables("Scripts").Clone
                        For Each prow2 As DataRow In MainDataSet.Tables("Scripts").Select("PatientKey = '" & patientKey & "'")
                            ScriptTable.ImportRow(prow2)
                        Next

                        '_________________________________
                        '   Every Item from hear down
                        '   contributes to the points
                        '_________________________________

                        Dim lastscript As Date = Nothing

                        ' Evidence windows end at the completion date, or at AuditEnd when the
                        ' service is still open.
                        If CompleteDate = Nothing Then
                            lastscript = AuditEnd
                        Else
                            lastscript = CompleteDate
                        End If

                        Dim generalPayment As Boolean = True

                        If EpisodeStart > startOfYear Then
                            SearchDate = EpisodeStart.Date
                        Else
                            SearchDate = startOfYear
                        End If

                        'check for prescriptions during this financial year
                        Dim rows1() As DataRow = ScriptTable.Select("BNFCode LIKE '0403%'", "DateIssued DESC")
                        ' Takes the newest antidepressant script issued between startOfYear and
                        ' the end date. One is enough to set onAntidepressant.
                        For Each sRow As RCData.ScriptsRow In rows1
                            If sRow.DateIssued.Date >= startOfYear And sRow.DateIssued <= lastscript Then
                                AddNode(pNode, TreeIcon.Normal, String.Format("{0:d/MM/yyyy} - Prescribed {1}", sRow.DateIssued, sRow.DrugName), "BNF Code: " & sRow.BNFCode, "Antidepressant Prescriptions", Drawing.Color.DarkGray, Nothing)
                                onAntidepressant = True
                                Exit For
                            End If
                        Next

                        'check for referrals into self help groups
                        rows1 = ReadCodeTable.Select(ReadCodes.GetWhere("Self Help"), "StartDate DESC")
                        For Each rRow As RCData.ReadcodesRow In rows1
                            If rRow.StartDate.Date >= latestDate And rRow.StartDate.Date <= lastscript Then
                                AddNode(pNode, TreeIcon.Normal, "" & rRow.StartDate.ToString("dd/MM/yyyy") & " - Referred to Guided Self Help", "Read code: " & rRow.Readcode, "Guided Self Help", Drawing.Color.DarkGray, Nothing)
                                If CHP = "Mid" Then generalPayment = False
                                Exit For
                            End If
                        Next

                        'check the diagnosis
                        Dim auditResult As result = DoDateAudit(ReadCodeTable, pNode, latestDate, CompleteDate, ReadCodes.GetWhere("Diagnosis"), "Diagnosis", "", " - not recorded", True)
                        Diagnosis = auditResult.ReadCode
                        If auditResult.pass = True Then
                            Dim iFlag As Integer = ReadCodes.GetFlag(Diagnosis)
                            pRow.Item("DiagnosisText") = ReadCodes.GetDescription(Diagnosis)
                            points += 1
                            pRow("Diagnosis") = "Pass"
                            counts.Incriment(actText & "PassDiag")
                            pRow("DiagReadCode") = Diagnosis
                            Select Case iFlag
                                Case 1 To 2
                                    pRow("DiagSort") = "Mild"
                                Case 3 To 4
                                    pRow("DiagSort") = "Moderate"
                                Case 5 To 8
                                    pRow("DiagSort") = "Severe"
                                Case 9 'manic depression (Bipolar)
                                    pRow("DiagSort") = "Bi-polar"
                                Case 10 'other depression diagnosis
                                    pRow("DiagSort") = "Other"
                            End Select
                        Else
                            pRow("DiagnosisText") = "Diagnosis not recorded"
                            pRow("DiagSort") = "Not recorded"
                            pRow("Diagnosis") = "Fail"
                            comment += vbNewLine & "     Diagnosis"
                        End If

                        ' A mild diagnosis together with an antidepressant script drops the
                        ' patient to the lower payment, and the Script column records that
                        ' combination.
                        If pRow("DiagSort") = "Mild" And onAntidepressant = True Then
                            generalPayment = False
                            pRow("Script") = "m + a"
                        End If

                        'check PHQ9
                        auditResult = DoDateAudit(ReadCodeTable, pNode, latestDate, CompleteDate, ReadCodes.GetWhere("PHQ9"), "PHQ9", " - completed", " - not completed")
                        If auditResult.pass = True Then
                            ' The PHQ9 value text is parsed into a number. A result of -1 means no
                            ' digits were found, and the PHQ9Score column is then left untouched.
                            Dim PHQ9Score As Integer = GetScore(auditResult.value)
                            If PHQ9Score >= 0 Then
                                pRow("PHQ9Score") = PHQ9Score
                            End If

                            points += 1
                            pRow("PHQ9") = "Pass"
                            counts.Incriment(actText & "PassPHQ9")
                        Else
                            pRow("PHQ9") = "Fail"
                            comment += vbNewLine & "     PHQ9"
                        End If

                        ' Plans must be in ascending date order: DoManagementAudit dedupes only
                        ' consecutive equal dates, and MostRecentPlan reads the last plan added.
                        rows1 = ReadCodeTable.Select(ReadCodes.GetWhere("ManPlan"), "StartDate ASC")

                        Dim readCodefinish As Date

                        If CompleteDate = Nothing Then
                            readCodefinish = AuditEnd
                        Else
                            readCodefinish = CompleteDate
                        End If

                        ' Plans count from the later of the episode start and the start of the
                        ' financial year. For an episode begun before startOfYear, only this
                        ' year's plans are considered.
                        Dim searchStart As Date
                        If latestDate < startOfYear Then
                            searchStart = startOfYear
                        Else
                            searchStart = latestDate
                        End If

                        Dim planResult As ManagementResult = DoManagementAudit(rows1, searchStart, readCodefinish)
                        Dim manNode As TreeNode

                        If planResult.Pass = True Then
                            manNode = AddNode(pNode, TreeIcon.Normal, "Depression management plans", "Expand to view all management plans during the current episode of care.", "Depression Management Plans", Drawing.Color.DarkGreen, Nothing)

                            points += 1
                            pRow("ManPlan") = "Pass"
                            counts.Incriment(actText & "PassMan")
                        Else
                            Dim value As String = ""

                            ' On failure the column shows the longest chain found. A plan with one
                            ' linked follow-up gives MaxPlans 2. Three or more cannot reach this
                            ' branch, because a plan with two linked follow-ups sets Pass.
                            Select Case planResult.MaxPlans
                                Case 2
                                    value = "2 plans"
                                Case 1
                                    value = "1 plan"
                                Case Else
                                    value = "No plans"
                            End Select

                            If planResult.HasManagementPlans = True Then
                                manNode = AddNode(pNode, TreeIcon.Normal, "Depression management plans", "Expand to view all management plans during the current episode of care.", "Depression Management Plans", Drawing.Color.Red, Nothing)
                            Else
                                manNode = AddNode(pNode, TreeIcon.Normal, "No Depression management plans", "No management plans this financial year", "Depression Management Plans", Drawing.Color.Red, Nothing)
                            End If
                            pRow("ManPlan") = value
                        End If

                        ' Draws the plan children under manNode, coloured green where they belong
                        ' to a passing chain.
                        planResult.AddNodes(manNode, latestDate)

                        ' BPA is checked against any date and is reported in the row, but it does
                        ' not add a point.
                        auditResult = DoBPAAudit(ReadCodeTable, pNode, ReadCodes.GetWhere("BPA"), "BPA", " - completed", " - not completed")
                        If auditResult.pass = True Then
                            pRow("BPA") = "Pass"
                        Else
                            pRow("BPA") = "Fail"
                            comment += vbNewLine & "     BPA"
                        End If


                        ' An inactive on-register patient with a plan in the last six months,
                        ' counted from the current clock rather than AuditEnd, is offered an
                        ' insert of the single flag 2 Episode code to extend the episode.
                        If onRegister = True And planResult.HasManagementPlans = True And Active = False Then
                            If planResult.MostRecentPlan >= Now.AddMonths(-6) Then
                                Dim esReadCodes() As String = ReadCodes.GetReadCodes("Episode", 2)

                                If esReadCodes.Length = 1 Then
                                    idx = esReadCodes(0)
                                    pInfo.AddReadCodeInsert(idx, ReadCodes.GetTermID(idx), "Extend Depression Enhanced Service", "If you continue this will add a depression enhanced service read code (" & idx & ") to the patients record on the date selected below extending the current episode of care.", True)
                                End If
                            End If
                        End If

                        pNode.ForeColor = Color.BlueViolet

                        pRow("Points") = points

                        '_______________________________
                        '       Addition of Points
                        '
                        '       Which need to be factored
                        '       In to the type of paymnet.
                        '-------------------------------

                        Dim eScompletePayment As Decimal = 0.0
                        Dim eScpaymentType As String = ""

                        ' generalPayment is True unless self-help (Mid) or
                        ' mild-with-antidepressant cleared it, and it chooses between the higher
                        ' and lower rate and label.
                        If generalPayment = True Then
                            eScompletePayment = PaymentSpec
                            eScpaymentType = eScompletePaymentSpec
                        Else
                            If CHP = "North" And generalPayment = False Then
                                'If patient not passed for general payment, but has still attended,
                                'lower payment should still flag
                                pNode.ImageIndex = 0
                                pNode.SelectedImageIndex = 0
                            End If

                            eScompletePayment = PaymentGeneral
                            eScpaymentType = eScompletePaymentGeneral
                        End If

                        pRow("Payment") = eScompletePayment

                        ' Full marks need all three points: diagnosis, PHQ9 and management plans.
                        ' The node text gets a GSH or Antidep. tag when the lower payment applies
                        ' in Mid, or in North for episodes starting on or after the cutoff
                        ' literal.
                        If points = 3 Then
                            If CHP = "Mid" And generalPayment = False Then
                                pInfo.ToolTipText = "Referred to Guided Self Help - Lower Payment"
                                pNode.Text = pInfo.NodeText(latestDate, "GSH")
                            ElseIf CHP = "North" And generalPayment = False And EpisodeStart >= #4/1/2010# Then
                                pInfo.ToolTipText = "Mild depressive on an antidepressant  - no Payment"
                                pNode.Text = pInfo.NodeText(latestDate, "Antidep.")
                            End If

                            If onRegister = True Then
                                If CHP = "North" And generalPayment = False Then
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                Else
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                End If
                            Else
                                If CHP = "North" And generalPayment = False Then
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                Else
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                End If
                            End If

                            If generalPayment = True Then
                                ' Keys are built as actText plus a suffix, for example "Inactive
                                ' Passed Lower", and must match the names given to counts.
                                counts.Incriment(actText & "Passed Higher")
                            Else
                                counts.Incriment(actText & "Passed Lower")
                            End If

                            pRow("Pass") = True
                            ' The node is stored in ServiceNodes, and its id is kept so
                            ' GroupByAtoZ and GroupbyDiag can place it later.
                            pRow("NodeID") = nodes.addNode(pNode)

                        Else
                            If CHP = "Mid" And generalPayment = False Then
                                pNode.Text = pInfo.NodeText(latestDate, "GSH")
                            ElseIf CHP = "North" And generalPayment = False And EpisodeStart >= #4/1/2010# Then
                                pNode.Text = pInfo.NodeText(latestDate, "Antidep.")
                            Else
                            End If

                            If onRegister = True Then
                                If CHP = "North" And generalPayment = False Then
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                Else
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                End If
                            Else
                                If CHP = "North" And generalPayment = False Then
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                Else
                                    pNode.ImageIndex = 0
                                    pNode.SelectedImageIndex = 0
                                End If
                            End If

                            If generalPayment = True Then
                                counts.Incriment(actText & "Failed Higher")
                            Else
                                counts.Incriment(actText & "Failed Lower")
                            End If

                            pRow("Pass") = False
                            pRow("NodeID") = nodes.addNode(pNode)
                        End If

                    Else
                        'Show patients who completed during the previous financial year in the excluded list
                        If CompleteDate >= startOfYear.AddYears(-1) Then
                            pNode.ForeColor = Color.BlueViolet
                            TreeExcluded.Nodes.Add(pNode)
                        End If
                    End If

                Catch ex As Exception
                    ' Fallback labels are used for any null column, so the error node can be
                    ' labelled even when the row data caused the failure.
                    Dim surname As String = "<invalid surname>"
                    Dim foreName As String = "<invalid forename>"
                    Dim dob As String = "<invalid date of birth>"
                    Dim chi As String = "<invalid CHINumber>"
                    If IsDBNull(pRow.Item("Surname")) = False Then surname = pRow.Item("Surname")
                    If IsDBNull(pRow.Item("Forename")) = False Then foreName = pRow.Item("Forename")
                    If IsDBNull(pRow.Item("DateOfBirth")) = False Then If IsDate(pRow.Item("DateOfBirth")) Then dob = CDate(pRow.Item("DateOfBirth")).ToString("dd/MM/yyyy")
                    If IsDBNull(pRow.Item("CHINumber")) = False Then chi = pRow.Item("CHINumber")
                    Dim USknode As New TreeNode
                    USknode.Text = surname & "; " & foreName & "; DOB: " & dob & "; CHI: " & chi
                    USknode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(USknode)
                    ' Enabled = False keeps this row out of both grouping views, which select only
                    ' enabled rows and would otherwise look up a NodeID that may never have been
                    ' set.
                    pRow.Item("Enabled") = False
                End Try

                progress += progressStep
                worker.ReportProgress(progress)
            Next

            'Do Output
            worker.ReportProgress(100)
            SetStatusText("Depression: Audit complete!")

            Dim existingNew As Integer = counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower") + counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")
            Dim existingExtended As Integer = counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower") + counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")

            output.AddSummary("Enhanced Service Register")
            output.AddSummary("Number of patients on the register during this financial year", counts.GetCount("Included"))
            output.AddSummary("Number of active patients", existingNew)
            output.AddSummary("Number of inactive patients", existingExtended)
            expectedSpend = counts.GetCount("Included") * Payment
            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", Budget)

            ' The annual budget comparison is drawn only when a budget is configured.
            If Not Budget = 0 Then
                output.AddAnnualBudget(expectedSpend, Budget)
            End If

        Else
            worker.ReportProgress(100)
            SetStatusText("Depression: Audit skipped - no patients found")
        End If

        ' Runs even when no patients were found, so the financial summary gets zero counts and
        ' spend.
        AddToFinancial(MainDataSet, ServiceName, counts.GetCount("Included"), Budget, expectedSpend)

        TreeExcluded.Text = "Enhanced service complete before " & startOfYear.ToString("dd/MM/yyyy")
        ' Marks the audit done. createNodes and ToggleErrors do nothing until this is set.
        AuditState = True
        Return counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")
    End Function

#Region "Audit Functions"

    Protected Structure result
        Public pass As Boolean
        Public value As String
        Public resultDate As Date
        Public ReadCode As String
        Public failReason As String
    End Structure

    ''' <summary>
    ''' Finds a dated entry for one code group and adds a pass or fail node under nodename. With
    ''' SearchDate Nothing, the newest entry passes regardless of date. Otherwise, by default, the
    ''' newest entry not after removaldate (or AuditEnd) is judged: it passes if on or after
    ''' SearchDate and fails if earlier. If every entry is after the removal date, the result has
    ''' pass False and no node is added.
    ''' </summary>
    Protected Function DoDateAudit(ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal SearchDate As Date, ByVal removaldate As Date, ByVal filter As String, ByVal subject As String, ByVal passText As String, ByVal failText As String, Optional ByVal IncludeDesc As Boolean = False, Optional ByVal Firstonly As Boolean = False) As result
        Dim oResult As New result

        Dim sort As String = ""
        If Firstonly = True Then
            sort = "StartDate"
        Else
            sort = "StartDate DESC"
        End If

        Dim srows As DataRow()
        Dim removal As DateTime

        srows = DTable.Select(filter, sort)

        If removaldate = Nothing Then
            removal = AuditEnd
        Else
            removal = removaldate
        End If

        Dim Flag As Integer = srows.Length
        Dim failReasonText As String

        ' The fail wording depends on SearchDate. A SearchDate equal to startOfYear is reported as
        ' this financial year; any other date is reported as the current episode.
        If SearchDate <> Nothing Then
            If SearchDate <> startOfYear Then
                failReasonText = "Not recorded during the current episode of care (" & SearchDate.ToString("dd/MM/yyyy") & ")"
            Else
                failReasonText = "Not recorded during the current financial year"
            End If
        Else
            failReasonText = "Has never been recorded"
        End If

        If Flag > 0 Then
            Dim dValue As DateTime = srows(0).Item("StartDate")
            Dim resultDate As Date = dValue.Date

            ' No lower bound: the newest row passes even if it falls after the removal date.
            If SearchDate = Nothing Then
                oResult.value = srows(0).Item("Value")
                oResult.ReadCode = srows(0).Item("ReadCode")
                oResult.pass = True
                oResult.resultDate = resultDate

                If IncludeDesc = True Then
                    AddNode(nodename, TreeIcon.Normal, resultDate.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(srows(0).Item("ReadCode")), "Read code: " & srows(0).Item("ReadCode"), "", Drawing.Color.DarkGreen, Nothing)
                Else
                    AddNode(nodename, TreeIcon.Normal, resultDate.ToString("dd/MM/yyyy") & " - " & subject & ": " & srows(0).Item("ReadCode"), "", "", Drawing.Color.DarkGreen, Nothing)
                End If
            Else
                Dim flagstart As Integer = 0

                Dim flagvalue As Integer = 0
                For Each sRow As DataRow In srows

                    Dim dValue2 As DateTime = sRow.Item("StartDate")
                    Dim resultDate2 As Date = dValue2.Date

                    If resultDate2 <= removal Then
                        ' With Firstonly the rows are oldest first, and each row is ranked 1/2/3
                        ' by whether its description contains mild, moderate or severe. A row is
                        ' recorded only when its rank rises above the best so far, so the result
                        ' is the earliest entry of the most severe level reached. A row matching
                        ' none of the words keeps the previous row's rank.
                        If Firstonly = True Then
                            If ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("mild") Then
                                flagvalue = 1
                            ElseIf ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("moderate") Then
                                flagvalue = 2
                            ElseIf ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("severe") Then
                                flagvalue = 3
                            End If

                            If resultDate2 >= SearchDate And flagvalue > flagstart Then
                                If ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("mild") Then
                                    flagstart = 1
                                ElseIf ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("moderate") Then
                                    flagstart = 2
                                ElseIf ReadCodes.GetDescription(sRow.Item("ReadCode")).Contains("severe") Then
                                    flagstart = 3
                                End If
                                oResult.value = sRow.Item("Value")
                                oResult.ReadCode = sRow.Item("ReadCode")
                                oResult.pass = True
                                oResult.resultDate = resultDate2

                                If IncludeDesc = True Then
                                    AddNode(nodename, TreeIcon.Normal, resultDate2.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(sRow.Item("ReadCode")), "Read code: " & sRow.Item("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                Else
                                    AddNode(nodename, TreeIcon.Normal, resultDate2.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & sRow.Item("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                End If
                            End If
                        Else
                            ' Rows are newest first, so the first row inside the removal limit
                            ' decides: pass if on or after SearchDate, fail otherwise. Either way
                            ' the loop stops.
                            If resultDate2 >= SearchDate Then
                                oResult.value = sRow.Item("Value")
                                oResult.ReadCode = sRow.Item("ReadCode")
                                oResult.pass = True
                                oResult.resultDate = resultDate2

                                If IncludeDesc = True Then
                                    AddNode(nodename, TreeIcon.Normal, resultDate2.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(sRow.Item("ReadCode")), "Read code: " & sRow.Item("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                Else
                                    AddNode(nodename, TreeIcon.Normal, resultDate2.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & sRow.Item("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                End If
                                Exit For

                            Else
                                AddNode(nodename, TreeIcon.Normal, subject & failText, failReasonText & vbNewLine & "Last entry recorded on " & resultDate2.ToString("dd/MM/yyyy"), subject, Drawing.Color.Red, Nothing)
                                oResult.failReason = failReasonText & ". Last entry recorded on " & resultDate2.ToString("dd/MM/yyyy") & ". "
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Else
            AddNode(nodename, TreeIcon.Normal, subject & failText, failReasonText & vbNewLine & "Has never been recorded", subject, Drawing.Color.Red, Nothing)
            oResult.failReason = "Has never been recorded " & failReasonText
        End If

        Return oResult
    End Function

    ''' <summary>
    ''' Like DoDateAudit but with no date window: any entry ever recorded passes, and the newest (or
    ''' oldest with Firstonly) is reported.
    ''' </summary>
    Protected Function DoBPAAudit(ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal filter As String, ByVal subject As String, ByVal passText As String, ByVal failText As String, Optional ByVal IncludeDesc As Boolean = False, Optional ByVal Firstonly As Boolean = False) As result
        Dim oResult As New result

        Dim sort As String = ""
        If Firstonly = True Then
            sort = "StartDate"
        Else
            sort = "StartDate DESC"
        End If

        Dim srows As DataRow()

        srows = DTable.Select(filter, sort)
        Dim Flag As Integer = srows.Length
        If Flag > 0 Then
            Dim dValue As DateTime = srows(0).Item("StartDate")
            Dim resultDate As Date = dValue.Date
            oResult.value = srows(0).Item("Value")
            oResult.ReadCode = srows(0).Item("ReadCode")
            oResult.pass = True
            oResult.resultDate = resultDate

            AddNode(nodename, TreeIcon.Normal, resultDate.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & srows(0).Item("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
        Else
            AddNode(nodename, TreeIcon.Normal, subject & failText, "No entry recorded ever", subject, Drawing.Color.Red, Nothing)
            oResult.failReason = "No entry recorded ever. "
        End If

        Return oResult
    End Function

    ''' <summary>
    ''' Newest entry for the filter with no date check. nodestate decides whether a node is drawn,
    ''' while the result is filled either way.
    ''' </summary>
    Protected Function doDiagAudit(ByVal nodestate As Boolean, ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal filter As String, ByVal subject As String) As result
        Dim oResult As New result
        Dim srows As DataRow()

        srows = DTable.Select(filter, "StartDate DESC")
        Dim Flag As Integer = srows.Length
        If Flag > 0 Then
            Dim dValue As DateTime = srows(0).Item("StartDate")
            Dim resultDate As Date = dValue.Date
            If nodestate = True Then AddNode(nodename, TreeIcon.Normal, resultDate.ToString("dd/MM/yyyy"), "Read code: " & srows(0).Item("ReadCode"), "Diagnosis", Drawing.Color.DarkGreen, Nothing)
            oResult.pass = True
            oResult.ReadCode = srows(0).Item("ReadCode")
            oResult.resultDate = resultDate
        Else
            If nodestate = True Then AddNode(nodename, TreeIcon.Normal, subject & " - not recorded", "Has never been recorded", subject, Drawing.Color.Red, Nothing)
            oResult.failReason = "Has never been recorded"
        End If

        Return oResult
    End Function


    ''' <summary>
    ''' Holds the plan dates found by DoManagementAudit within one search window. Each plan carries
    ''' a count of distinct later plans within six months. Pass, MaxPlans and AddNodes all read
    ''' these counts.
    ''' </summary>
    Protected Class ManagementResult
        Public Pass As Boolean = False
        Private ManResults As New Collection(Of ManResult)
        Private Class ManResult
            Friend ManDate As Date = Nothing
            Friend ManReadCode As String = ""
            Friend LinkedPlans As Integer = 0
            Friend source As String = ""
        End Class

        ''' <summary>
        ''' Index into the source rows of the first plan on or after the search start, or -1 when
        ''' there is none.
        ''' </summary>
        Public ReportFrom As Integer = -1

        Private m_SearchStart As Date
        Private m_SearchEnd As Date

        Public Sub New(ByVal SearchStart As Date, ByVal SearchEnd As Date)
            m_SearchStart = SearchStart
            m_SearchEnd = SearchEnd
        End Sub

        Public Sub AddPlan(ByVal PlanDate As Date, ByVal PlanRC As String, ByVal Source As String)
            Dim pResult As New ManResult
            pResult.ManDate = PlanDate
            pResult.ManReadCode = PlanRC
            pResult.source = Source

            ManResults.Add(pResult)
        End Sub

        Public ReadOnly Property HasManagementPlans() As Boolean
            Get
                If ManResults.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the last plan added. This is the latest only because DoManagementAudit adds
        ''' plans in ascending date order. It can lie after the search end, because only the lower
        ''' bound is applied when adding.
        ''' </summary>
        Public ReadOnly Property MostRecentPlan() As Date
            Get
                Dim returnValue As Date = Nothing

                If ManResults.Count > 0 Then
                    returnValue = ManResults(ManResults.Count - 1).ManDate
                End If
                Return returnValue
            End Get
        End Property

        ''' <summary>
        ''' Updates only the first plan with that date. AddPlan adds a single entry for each run of
        ''' equal dates, so there is one entry to update.
        ''' </summary>
        Public Sub SetLinkedPlans(ByVal InitialPlanDate As Date, ByVal LinkedPlans As Integer)
            For Each planEntry As ManResult In ManResults
                If planEntry.ManDate = InitialPlanDate Then
                    planEntry.LinkedPlans = LinkedPlans
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Plans within the window are drawn oldest first. A plan with two or more linked plans is
        ''' green and starts a run, and the following plans are green while the run lasts. Others
        ''' are red. For example, linked counts 2,0,0,0 give green, green, green, red.
        ''' </summary>
        Public Sub AddNodes(ByVal manNode As TreeNode, ByVal InitialStart As Date)
            Dim linked As Integer = 0

            For Each mResult As ManResult In ManResults
                If mResult.ManDate >= InitialStart And mResult.ManDate <= m_SearchEnd Then
                    If mResult.ManDate < m_SearchStart Then
                        'If the plan hasn't been made this financial year, don't incriment the valid plan count
                    ElseIf mResult.LinkedPlans >= 2 Then
                        linked = mResult.LinkedPlans
                        AddNode(manNode, TreeIcon.Normal, mResult.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "Read code: " & mResult.ManReadCode, "Depression management plan on " & mResult.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.DarkGreen, Nothing)
                    ElseIf linked > 0 Then
                        linked -= 1
                        AddNode(manNode, TreeIcon.Normal, mResult.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "Read code: " & mResult.ManReadCode, "Depression management plan on " & mResult.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.DarkGreen, Nothing)
                    Else
                        AddNode(manNode, TreeIcon.Normal, mResult.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "Read code: " & mResult.ManReadCode, "Depression management plan on " & mResult.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.Red, Nothing)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Longest chain in the window, counting the plan itself: two linked follow-ups give 3.
        ''' Returns 0 when no plans fall in the window.
        ''' </summary>
        Public ReadOnly Property MaxPlans() As Integer
            Get
                Dim returnValue As Integer = 0
                For Each mResult As ManResult In ManResults
                    If mResult.ManDate >= m_SearchStart And mResult.ManDate <= m_SearchEnd Then
                        If mResult.LinkedPlans + 1 > returnValue Then returnValue = mResult.LinkedPlans + 1
                    End If
                Next

                Return returnValue
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A list of management events, each holding code, date, source and comment; entries are only
    ''' read back through the Events collection.
    ''' </summary>
    Private Class DebugManagementEvents
        Public Events As New Collection(Of DebugManagementEvent)

        Public Class DebugManagementEvent
            Private d_ReadCode As String
            Private d_StartDate As Date
            Private d_Source As String
            Private d_Comment As String

            Public Sub New(ByVal ReadCode As String, ByVal StartDate As Date, ByVal Source As String, ByVal Comment As String)
                d_ReadCode = ReadCode
                d_StartDate = StartDate
                d_Source = Source
                d_Comment = Comment
            End Sub

            Public ReadOnly Property ReadCode() As String
                Get
                    Return d_ReadCode
                End Get
            End Property

            Public ReadOnly Property StartDate() As Date
                Get
                    Return d_StartDate
                End Get
            End Property

            Public ReadOnly Property Source() As String
                Get
                    Return d_Source
                End Get
            End Property

            Public ReadOnly Property Comment() As String
                Get
                    Return d_Comment
                End Get
            End Property
        End Class

        Public Sub AddEvent(ByVal ReadCode As String, ByVal StartDate As Date, ByVal Source As String, ByVal Comment As String)
            Events.Add(New DebugManagementEvent(ReadCode, StartDate, Source, Comment))
        End Sub
    End Class

    ''' <summary>
    ''' Expects RCrows in ascending date order. The first loop stores one plan per run of equal
    ''' dates on or after SearchStart. The second loop counts, for each such row, the distinct later
    ''' dates up to six months ahead, capped at SearchEnd. A plan with two or more such dates
    ''' passes; for example, plans two and four months after a first plan give two linked plans.
    ''' </summary>
    Protected Function DoManagementAudit(ByVal RCrows As DataRow(), ByVal SearchStart As Date, ByVal SearchEnd As String) As ManagementResult
        Dim mResult As New ManagementResult(SearchStart, SearchEnd)

        If RCrows.Length > 0 Then
            Dim lastdate As Date = Nothing

            For Each rRow As DataRow In RCrows
                Dim tempDate As Date = CDate(rRow.Item("StartDate")).Date

                If tempDate >= SearchStart Then
                    ' Only consecutive equal dates are skipped, which works as deduplication
                    ' because the rows are sorted by date.
                    If tempDate <> lastdate Then mResult.AddPlan(tempDate, rRow.Item("ReadCode"), rRow.Item("Source"))
                End If

                lastdate = tempDate
            Next

            Const aimedLimit As Integer = 6

            'Find the plans
            Dim upperBound As Integer = RCrows.GetUpperBound(0)
            For i As Integer = 0 To upperBound
                Dim tempDate As Date = CDate(RCrows(i).Item("StartDate")).Date

                If tempDate >= SearchStart Then
                    If mResult.ReportFrom = -1 Then mResult.ReportFrom = i
                    Dim nextPlan As Integer = i + 1
                    Dim checkTill As Date

                    If tempDate.AddMonths(aimedLimit) > SearchEnd Then
                        checkTill = SearchEnd
                    Else
                        checkTill = tempDate.AddMonths(aimedLimit)
                    End If

                    Dim previousDate As Date = Nothing
                    Dim linkedPlans As Integer = 0

                    ' previousDate starts at the plan's own date, so repeats of that same day are
                    ' not counted as follow-ups.
                    If nextPlan <= RCrows.GetUpperBound(0) Then
                        previousDate = tempDate

                        For j As Integer = nextPlan To RCrows.GetUpperBound(0)
                            Dim linkedDate As Date = CDate(RCrows(j).Item("StartDate")).Date

                            If previousDate <> linkedDate Then
                                previousDate = linkedDate
                                If linkedDate > tempDate And linkedDate <= checkTill Then linkedPlans += 1
                            End If
                        Next
                    End If

                    mResult.SetLinkedPlans(tempDate, linkedPlans)

                    If linkedPlans >= 2 Then
                        mResult.Pass = True
                    End If
                End If
            Next
        End If

        Return mResult
    End Function
#End Region

#Region "Reports"
    ''' <summary>
    ''' Shared by the tab button and the menu item. It binds the register report to AuditTable, so
    ''' it shows whatever the last audit wrote into the rows.
    ''' </summary>
    Private Sub reportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRegister.Click, menuRegister.Click
        Dim rep As New Reports
        Dim hiR As New HI_DepressionRegister
        rep.Text = "Depression Register"
        rep.CrystalReportViewer1.ReportSource = hiR
        hiR.SetDataSource(AuditTable)
        hiR.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        hiR.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        hiR.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        rep.Show()
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the whole tree from stored nodes in the currently chosen grouping, then appends the
    ''' excluded list and, if the error menu is checked, the non-empty error groups.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then
            Tab.clearTree()

            If radioBtnFullList.Checked = True Then GroupByAtoZ()
            If radioBtnByDiag.Checked = True Then GroupbyDiag()

            If TreeExcluded.Nodes.Count > 0 Then
                TreeExcluded.Collapse()
                Tab.addNode(TreeExcluded)
            End If

            If errorMenu.Checked = True Then
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.addNode(TriggerErrors)
                End If

                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            End If
        End If
    End Sub

    Private Sub GroupByAtoZ()
        Dim existingNew As New TreeNode("Active Patients (" & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower") + counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString & ")")
        existingNew.Tag = TreeInfo.ToolTipOnly("Passed: " & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")).ToString() & vbNewLine & "Failed: " & (counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString(), "")
        Dim existingExtended As New TreeNode("Inactive Patients (" & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower") + counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString & ")")
        existingExtended.Tag = TreeInfo.ToolTipOnly("Passed: " & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower")).ToString() & vbNewLine & "Failed: " & (counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString(), "")

        ' Only included and enabled rows are placed, sorted by name and date of birth. Each row's
        ' node is fetched from ServiceNodes by the NodeID written during the audit.
        For Each sRow As DataRow In AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
            Dim pNode As TreeNode = nodes.getNode(sRow.Item("NodeID"))
            pNode.Collapse()
            If sRow.Item("Active") Then
                existingNew.Nodes.Add(pNode)
            Else
                existingExtended.Nodes.Add(pNode)
            End If
        Next

        If existingNew.Nodes.Count > 0 Then Tab.addNode(existingNew)

        ' Replaces the pass/fail tooltip set above with an explanation of inactive patients, so
        ' the inactive heading never shows counts on hover.
        existingExtended.Tag = TreeInfo.ToolTipOnly("For a patient to be valid for a claim they must either have completed the" & vbNewLine & "enhanced service this financial year or have their treatment extended", "Inactive Patients")
        If existingExtended.Nodes.Count > 0 Then Tab.addNode(existingExtended)
    End Sub

    Private Sub GroupbyDiag()
        Dim mild As New TreeNode("Mild")
        Dim inactiveMild As New TreeNode("Mild")
        Dim moderate As New TreeNode("Moderate")
        Dim inactiveModerate As New TreeNode("Moderate")
        Dim severe As New TreeNode("Severe")
        Dim inactiveSevere As New TreeNode("Severe")
        Dim bipolar As New TreeNode("Bi-polar")
        Dim inactiveBipolar As New TreeNode("Bi-polar")
        Dim other As New TreeNode("Other")
        Dim inactiveOther As New TreeNode("Other")
        Dim notRecorded As New TreeNode("Not recorded")
        Dim inactiveNotRecorded As New TreeNode("Not recorded")

        For Each sRow As DataRow In AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
            Dim pNode As TreeNode = nodes.getNode(sRow.Item("NodeID"))
            pNode.Collapse()

            Dim groupNode As TreeNode

            ' Rows without a recognised DiagSort value, including "Not recorded", fall to the Not
            ' recorded groups.
            Select Case sRow.Item("DiagSort")
                Case "Mild"
                    If sRow.Item("Active") Then groupNode = mild Else groupNode = inactiveMild
                Case "Moderate"
                    If sRow.Item("Active") Then groupNode = moderate Else groupNode = inactiveModerate
                Case "Severe"
                    If sRow.Item("Active") Then groupNode = severe Else groupNode = inactiveSevere
                Case "Bi-polar"
                    If sRow.Item("Active") Then groupNode = bipolar Else groupNode = inactiveBipolar
                Case "Other"
                    If sRow.Item("Active") Then groupNode = other Else groupNode = inactiveOther
                Case Else
                    If sRow.Item("Active") Then groupNode = notRecorded Else groupNode = inactiveNotRecorded
            End Select

            groupNode.Nodes.Add(pNode)
        Next

        ' Only non-empty diagnosis groups are attached, in a fixed order from mild to not
        ' recorded.
        Dim Reg1New As New TreeNode("Active")
        If mild.Nodes.Count > 0 Then Reg1New.Nodes.Add(mild)
        If moderate.Nodes.Count > 0 Then Reg1New.Nodes.Add(moderate)
        If severe.Nodes.Count > 0 Then Reg1New.Nodes.Add(severe)
        If bipolar.Nodes.Count > 0 Then Reg1New.Nodes.Add(bipolar)
        If other.Nodes.Count > 0 Then Reg1New.Nodes.Add(other)
        If notRecorded.Nodes.Count > 0 Then Reg1New.Nodes.Add(notRecorded)

        If Reg1New.Nodes.Count > 0 Then
            Reg1New.Expand()
            Tab.addNode(Reg1New)
        End If

        Dim Reg1Extended As New TreeNode("Inactive")
        If inactiveMild.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveMild)
        If inactiveModerate.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveModerate)
        If inactiveSevere.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveSevere)
        If inactiveBipolar.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveBipolar)
        If inactiveOther.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveOther)
        If inactiveNotRecorded.Nodes.Count > 0 Then Reg1Extended.Nodes.Add(inactiveNotRecorded)

        If Reg1Extended.Nodes.Count > 0 Then
            Reg1Extended.Expand()
            Tab.addNode(Reg1Extended)
        End If

    End Sub

    ''' <summary>
    ''' Switching radio buttons raises CheckedChanged on both. Acting only on the newly checked one
    ''' makes each switch rebuild the tree once.
    ''' </summary>
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then createNodes()
    End Sub

    Private Sub radioBtnByDiag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByDiag.CheckedChanged
        If radioBtnByDiag.Checked = True Then createNodes()
    End Sub


#Region "Helpers"
    Private Structure EScommence
        Dim StartDate As Date
        Dim readcode As String
    End Structure

    ''' <summary>
    ''' Reads a PHQ9 score from free text. Wholly numeric text is converted directly. Otherwise the
    ''' first run of digits is used, so "score 14 of 27" gives 14, and text without digits gives -1.
    ''' </summary>
    Private Function GetScore(ByVal Extension As String) As Integer
        If IsNumeric(Extension) Then
            Return CInt(Extension)
        Else
            Dim rVal As String = ""
            Dim numfound As Boolean = False

            For Each c As Char In Extension
                If IsNumeric(c) Then
                    rVal &= c
                    numfound = True
                ElseIf numfound = True Then
                    Exit For
                End If
            Next

            If rVal = "" Then
                Return -1
            Else
                Return CInt(rVal)
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds debug entries for one patient from the columns DoAudit wrote into AuditTable, so it
    ''' needs a completed audit. Null completion columns become the default date and an empty code.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim patientRows() As DataRow = AuditTable.Select("PatientKey = '" & patientKey & "'")

        If patientRows.Length > 0 Then
            For Each pRow As DataRow In patientRows
                Dim startdate As DateTime = pRow.Item("StartDate")
                Dim date1 As Date = startdate.Date
                Dim readcode As String = pRow.Item("ReadCode")
                Dim Include As Boolean = True
                Dim Active As Boolean = True

                Dim SexPass As String = ""
                Dim AgePass As String = ""
                Dim DrugsPass As String = ""

                Dim readcodeTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                For Each prow2 As DataRow In MainDataSet.Tables("ReadCodes").Select("PatientKey = '" & patientKey & "'")
                    readcodeTable.ImportRow(prow2)
                Next

                Dim CheckEnddate As Date = date1

                Dim EscommencementDate As Date = pRow.Item("CommenceDate")
                Dim Completedate As Date = Nothing
                Dim CompleteReadcode As String = ""

                If IsDBNull(pRow.Item("CompleteDate")) = False Then Completedate = pRow.Item("CompleteDate")
                If IsDBNull(pRow.Item("CompleteReadCode")) = False Then CompleteReadcode = pRow.Item("CompleteReadCode")

                Dim patientDebug As ServiceDebug.DebugPatient = depressionDebug.addPatient(patientKey, EscommencementDate, readcode, Completedate, CompleteReadcode)
            Next

            ' The last argument is True only for North audits ending on or after the same cutoff
            ' literal DoAudit uses for its North payment labels.
            depressionDebug.fillTable(patientKey, MainDataSet.Tables("Debug"), CHP = "North" And AuditEnd >= #4/1/2010#)
        End If
    End Sub

End Class
