' Audits each patient with a Multiple Sclerosis trigger code against six criteria and presents the
' results as a tree, a summary sheet and reports. The criteria are a diagnosis code on any date,
' plus visual testing, depression screening, repeat medication review, care plan and follow-up,
' each dated within a search window. The constructor registers the trigger and criterion read
' codes in ReadCodes and builds the tab controls. DoAudit must run next: it fills AuditTable,
' writes Pass/Fail columns and counts, and stores each patient's TreeNode in nodes. Only after
' DoAudit sets AuditState do createNodes and ToggleErrors draw anything, regrouping those stored
' nodes. DebugPatient repeats the same date rules for one patient into the Debug table, and the
' report handlers read AuditTable and the Fails data that DoAudit filled.
Imports EScroSVNew

Public Class hi_MultipleSclerosis_old

#Region "Class Variables"

    ''' <summary>
    ''' Outcome of one dated criterion from DoDateAudit. pass is True when the newest matching entry
    ''' is on or after the search date. willFail is True when that passing entry is older than the
    ''' start of the financial year. failReason is filled only when pass is False.
    ''' </summary>
    Private Structure result
        Public pass As Boolean
        Public willFail As Boolean
        Public failReason As String
    End Structure

    ''' <summary>
    ''' Set by DoAudit as soon as any patient scores fewer than 6 points; ReportFails uses it to
    ''' choose between opening the fails report and showing a message.
    ''' </summary>
    Private HasFails As Boolean = False
    ''' <summary>
    ''' Handed to FillPatients during DoAudit. UnhandledErrors collects patients whose audit threw.
    ''' Both groups are shown only when the error menu item or ToggleErrors asks for them, and only
    ''' if they hold nodes.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    Protected ReadCodes As New EScroSVNew.readCodeList
    Private output As New EScroSVNew.outputDisplay
    Private Const ServiceName As String = "Multiple Sclerosis"
    Private Const ServiceCode As String = "3733"
    Private Const Payment As Decimal = 149.18D
    ''' <summary>
    ''' Named tallies incremented during DoAudit. Each patient who completes the audit increments
    ''' exactly one of Passed, WillFail or Failed. The criterion names count passes per criterion
    ''' for the summary sheet.
    ''' </summary>
    Protected counts As New EScroSVNew.CountObject("passed", "failed", "WillFail", "Diagnosis", "visual", "Depression", "RepMedi", "MultiDisc", "Care Plan", "followUp")
    ''' <summary>
    ''' False until DoAudit finishes; createNodes and ToggleErrors check it so no tree is drawn from
    ''' unaudited data.
    ''' </summary>
    Private AuditState As Boolean
    Private Tab As EScroSVNew.ServiceTab
    Private WithEvents btnPayment As New Button
    Private WithEvents btnFails As New Button
    ''' <summary>
    ''' Stores every patient TreeNode built by DoAudit. The value returned by addNode is saved in
    ''' the row's NodeID column so the grouping methods can fetch the same node again.
    ''' </summary>
    Private nodes As New EScroSVNew.ServiceNodes
    Private MSDebug As New EScroSVNew.ServiceDebug(ServiceName)
    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton

    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' The service's own submenu, holding the Payment and Fails items; it is attached to the host
    ''' menu by AddReportMenu.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuPayment, menuFails)

#End Region

#Region "Constructors and destructors"

    ''' <summary>
    ''' The Contains check makes repeated calls harmless: the submenu is added to the reports menu
    ''' only once.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub

    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        MainDataSet = source
        ' Clone copies only the schema, so the audit starts from an empty table with the
        ' destination's columns, which FillPatients fills later in DoAudit.
        AuditTable = destTable.Clone
        Tab = New EScroSVNew.ServiceTab(ServiceName, treeImages)
        errorMenu = errors

        'Trigger read code
        ReadCodes.AddTrigger("9kG..")

        'Initialise the read codes structure
        ReadCodes.Add("Diagnosis", "", 0, "F20..")
        ' Each name given here is the key later passed to ReadCodes.GetWhere to build the
        ' DataTable filter for that criterion's codes.
        ReadCodes.Add("Visual", "", 0, "3122.", "312Z.")
        ReadCodes.Add("Depression", 0, "6891.", "6896.")
        ReadCodes.Add("RepeatMed", "", 0, "8B3V.")
        ReadCodes.Add("Care Plan", "", 0, "8CS1.")
        ReadCodes.Add("FollowUp", "", 0, "8H8..")

        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"
        Tab.AddReportButtons(btnPayment, btnFails)

        radioBtnByPass.Text = "Pass/Fail"
        ' Pass/Fail grouping is the default view. Setting Checked here raises CheckedChanged, but
        ' createNodes does nothing until AuditState is True.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"
        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList)
    End Sub

#End Region

#Region "Class property procedures"

    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        output.render(Tab)
    End Sub

    Public ReadOnly Property GetTriggers() As String()
        Get
            Return ReadCodes.GetTriggers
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
    ''' Patients paid now: full passes plus patients who pass only on entries older than the current
    ''' financial year (WillFail).
    ''' </summary>
    Public ReadOnly Property Claims() As Integer
        Get
            Return counts.GetCount("Passed") + counts.GetCount("WillFail")
        End Get
    End Property

    ''' <summary>
    ''' Only the full passes, which are the claims that remain if the WillFail patients get no new
    ''' entries.
    ''' </summary>
    Public ReadOnly Property PassAtYearEnd() As Integer
        Get
            Return counts.GetCount("Passed")
        End Get
    End Property

    Public ReadOnly Property WillFailAtYearEnd() As Integer
        Get
            Return counts.GetCount("WillFail")
        End Get
    End Property

    Public ReadOnly Property CurrentFail() As Integer
        Get
            Return counts.GetCount("Failed")
        End Get
    End Property

    ''' <summary>
    ''' Shows or hides the two error groups without rebuilding the tree. It does nothing before
    ''' DoAudit has run, and empty groups are never added or removed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then

                'Show errors
                If TriggerErrors.Nodes.Count > 0 Then
                    ' Collapsed before adding so the group always appears folded, whatever state
                    ' it was left in.
                    TriggerErrors.Collapse()
                    Tab.addNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            Else

                'Hide errors
                If TriggerErrors.Nodes.Count > 0 Then Tab.removeNode(TriggerErrors)
                If UnhandledErrors.Nodes.Count > 0 Then Tab.removeNode(UnhandledErrors)

            End If
        End If
    End Sub

    ''' <summary>
    ''' True until DoAudit finds at least one auditable row, and it stays True when the audit is
    ''' skipped.
    ''' </summary>
    Public Readonly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property
    Dim a_noPatients As Boolean = True

#End Region

#Region "Main audit Procedures"

    ''' <summary>
    ''' Audits every row in AuditTable. It writes the per-criterion Pass/Fail columns, Points,
    ''' PointsAtEnd, Pass, WillFail and NodeID back into each row, then fills the summary sheet and
    ''' financial data. Progress goes to worker on a 0 to 100 scale, and the return value is the
    ''' number of claims (Passed plus WillFail).
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim auditStart As Date = Now

        'Fill auditable patients table and read triggers table
        EScroSVNew.SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors)

        ' A budget of 0 means none is set: the annual-budget comparison below is skipped, though
        ' AddToFinancial still receives the value.
        Dim budget As Decimal = SVToolMain.ServiceControls.getBudget("MS")
        Dim income As Decimal = 0

        If AuditTable.Rows.Count > 0 Then

            ' Each patient is worth an equal share of 100, and this code is reached only when
            ' there is at least one row, so there is no division by zero. With 8 patients the step
            ' is 12.5, and Convert.ToInt32 rounds half to even, so the running totals 12.5 and
            ' 37.5 are reported as 12 and 38.
            Dim increment_step As Decimal = 100 / AuditTable.Rows.Count
            Dim increment As Decimal = 0

            a_noPatients = False

            'Do audit on each patient
            For Each patientRow As DataRow In AuditTable.Rows
                Try
                    ' passpoints counts criteria met: the diagnosis plus up to five dated
                    ' criteria, so at most 6. pointsEnd counts only those that still hold at the
                    ' financial year end, leaving out passes flagged willFail.
                    Dim passpoints = 0
                    Dim pointsEnd = 0
                    ' A null or unconvertible value in any of these casts throws, sending the
                    ' patient to the Catch block and listing them under Unhandled Errors.
                    ' CHINumber alone is optional and defaults to an empty string.
                    Dim Surname As String = StrConv(CType(patientRow("Surname"), String), VbStrConv.ProperCase)
                    Dim Forename As String = StrConv(CType(patientRow("Forename"), String), VbStrConv.ProperCase)
                    Dim DoB As Date = CType(patientRow("DateOfBirth"), Date)
                    Dim chinumber = ""
                    If Not IsDBNull(patientRow("CHINumber")) Then chinumber = CType(patientRow("CHINumber"), String)
                    Dim START As Date = CType(patientRow("StartDate"), Date).Date
                    Dim ReadCode As String = CType(patientRow("Readcode"), String)
                    Dim patientKey As String = CType(patientRow("PatientKey"), String)
                    ' Set when any criterion passes only on an entry dated before the start of the
                    ' current financial year.
                    Dim FailToPass As Boolean = False

                    EScroSVNew.SVToolMain.SetStatusText("Multiple Sclerosis: Auditing " & Surname & ", " & Forename)

                    'Create patient node
                    Dim patientNode As New TreeNode
                    Dim patientTree As New EScroSVNew.TreeInfo(Surname, Forename, DoB, chinumber, patientKey, ServiceName)
                    patientNode.Tag = patientTree
                    patientTree.IsMainNode = True
                    patientTree.AllowDebug = True
                    patientTree.ToolTipTitle = Surname & ", " & Forename

                    Dim startDate As Date = Nothing
                    'Audit the read codes table of the current patient
                    'Create a temporary table which only contains patient read codes
                    Dim readCodeTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Copying this patient's read codes into a private clone lets each criterion's
                    ' Select run on a small table instead of the whole ReadCodes table.
                    Dim patientRC() = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                    For Each currentReadCode In patientRC
                        readCodeTable.ImportRow(currentReadCode)
                    Next

                    ' Sorted newest first, so Rows(0) is the latest diagnosis, and its date drives
                    ' the search window below.
                    Dim Rows As DataRow() = readCodeTable.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")

                    If Rows.Length > 0 Then
                        startDate = CDate(Rows(0)("StartDate")).Date
                        SVToolMain.addNode(patientNode, SVToolMain.TreeIcon.Pass, startDate.ToString("dd/MM/yyyy") & " - Diagnosis: " & Rows(0)("ReadCode"), , "Diagnosis", Color.DarkGreen)
                        patientRow("Diagnosis") = "Pass"
                        counts.Incriment("Diagnosis")
                        passpoints += 1
                        pointsEnd += 1
                    Else
                        ' Without a diagnosis, passpoints can reach at most 5, so this patient is
                        ' counted as Failed whatever the dated criteria show.
                        SVToolMain.addNode(patientNode, SVToolMain.TreeIcon.Fail, "Diagnosis - not recorded", "Diagnosis required on any date", "Diagnosis", Color.Red)
                        patientRow("Diagnosis") = "Fail"
                    End If

                    'If there was no diagnostic code found then assume that the diagnosis was last year
                    Dim SearchDate As Date
                    ' Nothing for a Date is its default value, which here means no diagnosis row
                    ' was found. Entries count from the later of the diagnosis date and one year
                    ' before AuditEnd plus a day. For example, an AuditEnd of 31 March opens the
                    ' window on 1 April of the previous year, and a diagnosis that June moves the
                    ' opening to the diagnosis date.
                    If startDate = Nothing Then
                        SearchDate = SVToolMain.AuditEnd.AddYears(-1).AddDays(1)
                    Else
                        If startDate > SVToolMain.AuditEnd.AddYears(-1).AddDays(1) Then
                            SearchDate = startDate
                        Else
                            SearchDate = SVToolMain.AuditEnd.AddYears(-1).AddDays(1)
                        End If
                    End If

                    'Visual Test
                    Dim VisResult As result
                    ' Every dated criterion follows this pattern. A pass always adds to passpoints
                    ' and to its own count. A pass flagged willFail sets FailToPass instead of
                    ' adding to pointsEnd. A fail writes its reason to the Fails data that the
                    ' fails report reads.
                    VisResult = DoDateAudit(True, readCodeTable, patientNode, SearchDate, ReadCodes.GetWhere("Visual"), "Visual Testing", " - recorded", " - not recorded")
                    If VisResult.pass = True Then
                        If VisResult.willFail Then
                            FailToPass = True
                        Else
                            pointsEnd += 1
                        End If
                        passpoints += 1
                        counts.Incriment("visual")
                        patientRow("VisualTesting") = "Pass"
                    Else
                        patientRow("VisualTesting") = "Fail"
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, ServiceName, "Visual Testing", VisResult.failReason, patientRow)
                    End If

                    'Depression Screening
                    VisResult = DoDateAudit(True, readCodeTable, patientNode, SearchDate, ReadCodes.GetWhere("Depression"), "Depression Screening", " - recorded", " - not recorded")
                    ' Same pattern as visual testing, recorded in the DepresScrn column.
                    If VisResult.pass = True Then
                        If VisResult.willFail Then
                            FailToPass = True
                        Else
                            pointsEnd += 1
                        End If
                        passpoints += 1
                        counts.Incriment("Depression")
                        patientRow("DepresScrn") = "Pass"
                    Else
                        patientRow("DepresScrn") = "Fail"
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, ServiceName, "Depression Screening", VisResult.failReason, patientRow)
                    End If

                    'Repeat medication review
                    VisResult = DoDateAudit(True, readCodeTable, patientNode, SearchDate, ReadCodes.GetWhere("RepeatMed"), "Repeat medication review", "", " - not recorded")
                    ' Same pattern, recorded in the MedReview column.
                    If VisResult.pass = True Then
                        If VisResult.willFail Then
                            FailToPass = True
                        Else
                            pointsEnd += 1
                        End If
                        passpoints += 1
                        counts.Incriment("RepMedi")
                        patientRow("MedReview") = "Pass"
                    Else
                        patientRow("MedReview") = "Fail"
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, ServiceName, "Repeat medication review", VisResult.failReason, patientRow)
                    End If

                    'Care Plan
                    VisResult = DoDateAudit(True, readCodeTable, patientNode, SearchDate, ReadCodes.GetWhere("Care Plan"), "Care Plan", " agreed", " - not recorded")
                    ' Same pattern; care plan results go to the ManPlan column and appear as
                    ' Management Plan in the summary.
                    If VisResult.pass = True Then
                        If VisResult.willFail Then
                            FailToPass = True
                        Else
                            pointsEnd += 1
                        End If
                        passpoints += 1
                        counts.Incriment("Care Plan")
                        patientRow("ManPlan") = "Pass"
                    Else
                        patientRow("ManPlan") = "Fail"
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, ServiceName, "Care Plan", VisResult.failReason, patientRow)
                    End If

                    'Follow up arranged
                    VisResult = DoDateAudit(True, readCodeTable, patientNode, SearchDate, ReadCodes.GetWhere("FollowUp"), "Follow up arranged", "", " - not recorded")
                    ' Same pattern, recorded in the FollowUp column.
                    If VisResult.pass = True Then
                        If VisResult.willFail Then
                            FailToPass = True
                        Else
                            pointsEnd += 1
                        End If
                        passpoints += 1
                        counts.Incriment("FollowUp")
                        patientRow("FollowUp") = "Pass"
                    Else
                        patientRow("FollowUp") = "Fail"
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, ServiceName, "Follow up arranged", VisResult.failReason, patientRow)
                    End If

                    'Examine results
                    patientNode.ForeColor = Color.BlueViolet
                    ' The node text is set only after all criterion children exist, built by
                    ' patientTree.NodeText from the trigger row's StartDate.
                    patientNode.Text = patientTree.NodeText(START)
                    patientRow("Points") = passpoints
                    patientRow("PointsAtEnd") = pointsEnd

                    ' Six points means the diagnosis and all five dated criteria passed, and such
                    ' patients are exported for payment at once. FailToPass then separates
                    ' patients paid now but needing a new entry this year (icon 14, WillFail) from
                    ' full passes (icon 12). Example: every criterion met but the care plan dated
                    ' before the year start gives passpoints 6, pointsEnd 5 and a WillFail count.
                    If passpoints = 6 Then
                        patientRow("Pass") = True
                        EScroSVNew.SVToolMain.AddToExport(MainDataSet, patientRow, ServiceName, ServiceCode, START, Payment)
                        If FailToPass Then
                            patientNode.ImageIndex = 14
                            patientNode.SelectedImageIndex = 14
                            counts.Incriment("WillFail")
                            patientRow("WillFail") = True
                        Else
                            patientNode.ImageIndex = 12
                            patientNode.SelectedImageIndex = 12
                            counts.Incriment("Passed")
                        End If
                    Else
                        'Not paid this year but may still pass
                        HasFails = True
                        ' Patients short of 6 points are not exported. AllowForceClaim is set only
                        ' on these patients' nodes.
                        patientRow("Pass") = False
                        patientNode.ImageIndex = 13
                        patientNode.SelectedImageIndex = 13
                        counts.Incriment("Failed")
                        patientTree.AllowForceClaim = True
                    End If

                    'Add patient node to main tree
                    patientRow("NodeID") = nodes.addNode(patientNode)
                Catch ex As Exception
                    'Add patient to patients with errors node
                    Dim surname As String = "<invalid surname>"
                    Dim forename As String = "<invalid forename>"
                    Dim DoB As String = "<invalid date of birth>"
                    Dim chi As String = "<invalid CHI number>"

                    ' Each field is re-read with a null check because the failure may have come
                    ' from any of them. Placeholders remain for null values, and a date of birth
                    ' is shown only when it parses as a date.
                    If Not IsDBNull(patientRow("Surname")) Then surname = CStr(patientRow("Surname"))
                    If Not IsDBNull(patientRow("Forename")) Then forename = CStr(patientRow("Forename"))
                    If Not IsDBNull(patientRow("DateOfBirth")) Then
                        If IsDate(patientRow("DateOfBirth")) Then
                            DoB = CDate(patientRow("DateOfBirth")).ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(patientRow("CHINumber")) Then chi = CStr(patientRow("CHINumber"))

                    Dim errNode As New TreeNode
                    errNode.Text = surname & "; " & forename & "; DOB: " & DoB & "; CHI: " & chi
                    errNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly(ex.Message)
                    UnhandledErrors.Nodes.Add(errNode)

                    ' Disabling the row keeps it out of both grouping views, which select only
                    ' Enabled = True rows and would otherwise look up a NodeID that may never have
                    ' been stored.
                    patientRow("Enabled") = False
                End Try

                'Update the progress bar
                increment += increment_step
                ' Reported after every patient, including those that threw, so the bar still
                ' advances on errors.
                worker.ReportProgress(Convert.ToInt32(increment))
            Next

            Dim audit_time As TimeSpan = Now - auditStart
            Console.WriteLine("Multiple Sclerosis patients audited in " & audit_time.ToString())

            ' Forces the final value in case the rounded running total fell short of 100.
            worker.ReportProgress(100)
            EScroSVNew.SVToolMain.SetStatusText("Multiple Sclerosis: Audit complete!")

            'Fill the summary sheet
            output.AddSummary("Current patients who meet the payment criteria", counts.GetCount("Passed") + counts.GetCount("WillFail"))
            ' The year-end line appears only when some passes depend on older entries. It shows
            ' the Passed count, because the WillFail patients drop out at the year end.
            If counts.GetCount("WillFail") > 0 Then output.AddSummary("Patients who will meet the payment criteria at the end of the financial year", counts.GetCount("Passed"))
            output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("Failed"), True)
            ' Every patient who completed the audit counts as eligible, and each criterion's
            ' failing figure is this total minus its passes. For example, 10 eligible with 7
            ' visual passes shows 3 failing.
            Dim EligiblePatients As Integer = counts.GetCount("passed") + counts.GetCount("willFail") + counts.GetCount("failed")
            output.AddCriteria("Diagnosis", counts.GetCount("Diagnosis"), EligiblePatients - counts.GetCount("Diagnosis"))
            output.AddCriteria("Visual Testing", counts.GetCount("visual"), EligiblePatients - counts.GetCount("visual"))
            output.AddCriteria("Depression Screening", counts.GetCount("Depression"), EligiblePatients - counts.GetCount("Depression"))
            output.AddCriteria("Repeat Medication Review", counts.GetCount("RepMedi"), EligiblePatients - counts.GetCount("RepMedi"))
            output.AddCriteria("Management Plan", counts.GetCount("Care Plan"), EligiblePatients - counts.GetCount("Care Plan"))
            output.AddCriteria("Follow up arranged", counts.GetCount("FollowUp"), EligiblePatients - counts.GetCount("followUp"))

            ' Income is paid per claim: 4 Passed and 2 WillFail give 6 × 149.18 = 895.08.
            income = Payment * (counts.GetCount("passed") + counts.GetCount("WillFail"))
            output.AddMoney("Total income available for this year", CDbl(income))
            ' Year-end income counts only the full passes, with a tooltip explaining the drop.
            If counts.GetCount("WillFail") > 0 Then output.AddMoney("Total income available at the end of the financial year", CDbl(Payment * counts.GetCount("passed")), _
                                                                    "If these patients are not passing by the financial year" & Chr(13) & Chr(10) & "then this will be the payment received")
            ' Shows what the currently failing patients would add at the same per-patient payment.
            output.AddMoney("Possible additional unearned income if failing patients pass", CDbl(Payment * counts.GetCount("failed")), True)

            If budget <> 0 Then output.AddAnnualBudget(income, budget)

            output.AddIcon(SVToolMain.TreeIcon.Pass, "Passed")
            output.AddIcon(SVToolMain.TreeIcon.Fail, "Failed")
            output.AddIcon(SVToolMain.TreeIcon.WillFail, "Will fail at the end of the financial year")
        Else
            worker.ReportProgress(0)
            EScroSVNew.SVToolMain.SetStatusText("Multiple Sclerosis: audit skipped - no patients found")
        End If

        ' Runs whether or not any patients were found, so financial figures are recorded even for
        ' an empty audit with zero claims and income. AuditState is then set so the tree can be
        ' drawn.
        EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, ServiceName, counts.GetCount("Passed") + counts.GetCount("willfail"), budget, income)
        AuditState = True
        Return counts.GetCount("passed") + counts.GetCount("WillFail")
    End Function

#End Region

#Region "Debug"
    ''' <summary>
    ''' Repeats the audit reasoning for one patient into MSDebug without changing counts or the
    ''' patient tree. For each AuditTable row with this key, it logs every diagnosis and criterion
    ''' read code with a comment on why it did or did not count. It then writes the result to the
    ''' Debug table.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim tmr As Date = Now
        Dim Patients() As DataRow = AuditTable.Select("PatientKey = '" & patientKey & "'")

        If Patients.Length > 0 Then
            For Each patient As DataRow In Patients
                Dim START As Date = CType(patient("StartDate"), Date).Date
                Dim ReadCode As String = CType(patient("Readcode"), String)
                Dim originalFail As Boolean = False

                'Audit the read codes table of the current patient
                'Create a temporary table which only contains patient read codes
                Dim readCodeTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim patientRC() = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                For i As Integer = 0 To patientRC.GetUpperBound(0)
                    readCodeTable.ImportRow(patientRC(i))
                Next

                'Diagnosis
                Dim Debug As EScroSVNew.ServiceDebug.DebugPatient = MSDebug.addPatient(patientKey, START, ReadCode)

                Dim startDate As Date = Nothing
                Dim Rows As DataRow() = readCodeTable.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")
                Dim Criteria As EScroSVNew.ServiceDebug.debugCriteria = Debug.newCriteria("Diagnosis", ReadCodes.GetWhere("Diagnosis"))
                ' Every diagnosis row is logged, newest first. The first one sets startDate and is
                ' marked as the most recent, and any diagnosis at all marks the criterion passed.
                For Each item As DataRow In Rows
                    Dim parsedDate As Date = CType(item("StartDate"), Date).Date
                    Criteria.passed = True
                    Dim reason As String = ""
                    If startDate = Nothing Then
                        startDate = parsedDate
                        reason = "Most recent diagnosis"
                    Else
                        reason = "prior diagnosis"
                    End If
                    Criteria.addEvent(CStr(item("ReadCode")), parsedDate, , CStr(item("Source")), reason)
                Next

                'If there was no diagnostic code found then assume that the diagnosis was last year
                Dim SearchDate As Date
                ' Same window rule as DoAudit, so the debug comments use the audit's cut-off date.
                If startDate = Nothing Then
                    SearchDate = SVToolMain.AuditEnd.AddYears(-1).AddDays(1)
                Else
                    If startDate > SVToolMain.AuditEnd.AddYears(-1).AddDays(1) Then
                        SearchDate = startDate
                    Else
                        SearchDate = SVToolMain.AuditEnd.AddYears(-1).AddDays(1)
                    End If
                End If

                debugDate(readCodeTable, Debug, SearchDate, ReadCodes.GetWhere("Visual"), "Visual Testing")
                debugDate(readCodeTable, Debug, SearchDate, ReadCodes.GetWhere("Depression"), "Depression Screening")
                debugDate(readCodeTable, Debug, SearchDate, ReadCodes.GetWhere("RepeatMed"), "Repeat medication review")
                debugDate(readCodeTable, Debug, SearchDate, ReadCodes.GetWhere("Care Plan"), "Multiple Sclerosis Care Plan")
                debugDate(readCodeTable, Debug, SearchDate, ReadCodes.GetWhere("FollowUp"), "Follow up arranged")
            Next
            ' Runs once, after all of the patient's trigger rows have been added to MSDebug.
            MSDebug.fillTable(patientKey, MainDataSet.Tables("Debug"), False)
        End If
    End Sub

    ''' <summary>
    ''' Judges a criterion only by its newest matching entry. An entry on or after SearchDate
    ''' passes, and a pass dated before the financial year start is also flagged willFail. Older or
    ''' missing entries fail, with a reason naming the financial year. When nodestate is True, the
    ''' outcome is also added as a child of nodename with icon 12, 13 or 14.
    ''' </summary>
    Private Function DoDateAudit(ByVal nodestate As Boolean, ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal SearchDate As Date, ByVal readcodes As String, ByVal subject As String, ByVal passText As String, ByVal failText As String) As result
        Dim response As result
        response.pass = False
        Dim iconIndex As Integer
        ' Newest first, so only selDataRows(0) decides the outcome, and earlier entries never
        ' change it.
        Dim selDataRows() As DataRow = DTable.Select(readcodes, "startdate DESC")
        Dim foundItems As Integer = selDataRows.Length

        If foundItems > 0 Then
            'Found recent entry
            Dim RecentDrugDate As Date = CDate(selDataRows(0)("StartDate")).Date
            If RecentDrugDate >= SearchDate Then
                'Recent enough to pass
                Dim willFail As String = ""
                response.pass = True
                ' A pass dated inside the window but before startOfYear is still a pass now, but
                ' is flagged. Its tooltip says a new entry is needed in the current financial
                ' year.
                If RecentDrugDate < SVToolMain.startOfYear Then
                    'Pass will fail
                    iconIndex = 14
                    response.willFail = True
                    ' Both years are shown as two digits, joined by a slash.
                    willFail = Chr(13) & Chr(10) & "A new entry will be required in the financial year " & SVToolMain.startOfYear.ToString("yy") & "/" & SVToolMain.endOfYear.ToString("yy") & " to pass at the year end."
                Else
                    iconIndex = 12
                End If
                If nodestate Then SVToolMain.addNode(nodename, iconIndex, RecentDrugDate.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & selDataRows(0)("ReadCode") & willFail, subject, Color.DarkGreen)
            Else
                'Recent entry too old
                If nodestate Then SVToolMain.addNode(nodename, 13, subject & failText, "An entry is required since diagnosis and in the financial year " & SVToolMain.startOfYear.ToString("yy") & "/" & SVToolMain.endOfYear.ToString("yy") & Chr(13) & Chr(10) & "Last entry recorded on " & RecentDrugDate.ToString("dd/MM/yyyy"), subject, Color.Red)
                ' The same message as the tooltip, but joined with a full stop instead of a line
                ' break, for the Fails data.
                response.failReason = "An entry is required since diagnosis and in the financial year " & SVToolMain.startOfYear.ToString("yy") & "/" & SVToolMain.endOfYear.ToString("yy") & ". Last entry recorded on " & RecentDrugDate.ToString("dd/MM/yyyy")
            End If
        Else
            'Recent entry not found
            If nodestate Then SVToolMain.addNode(nodename, 13, subject & failText, "An entry is required since diagnosis and in the financial year " & SVToolMain.startOfYear.ToString("yy") & "/" & SVToolMain.endOfYear.ToString("yy") & Chr(13) & Chr(10) & "No entry recorded ever", subject, Color.Red)
            ' Same wording as the too-old case, for patients with no matching entry at all.
            response.failReason = "An entry is required since diagnosis and in the financial year " & SVToolMain.startOfYear.ToString("yy") & "/" & SVToolMain.endOfYear.ToString("yy") & ". No entry recorded ever."
        End If
        Return response
    End Function

    ''' <summary>
    ''' Logs every matching entry for a dated criterion, newest first, with a comment. The criterion
    ''' is marked passed if any entry lies between SearchDate and AuditEnd inclusive. Later checks
    ''' overwrite earlier comments.
    ''' </summary>
    Private Sub debugDate(ByVal DTable As DataTable, ByVal p As EScroSVNew.ServiceDebug.DebugPatient, ByVal SearchDate As Date, ByVal filter As String, ByVal subject As String)
        'Shows recent entry was OK
        Dim RC() As DataRow = DTable.Select(filter, "startdate DESC")
        Dim criteria As EScroSVNew.ServiceDebug.debugCriteria = p.newCriteria(subject, filter)

        For Each item As DataRow In RC
            Dim ReadDate As Date = CDate(item("StartDate")).Date
            Dim comment = ""

            If ReadDate > SVToolMain.AuditEnd Then
                comment = "After audit end"
            End If

            If ReadDate >= SearchDate And ReadDate <= SVToolMain.AuditEnd Then
                'Recent enough to pass
                comment = "Passed on this entry"
                criteria.passed = True
            End If

            If ReadDate < SearchDate Then
                ' Tells which rule set the window: if SearchDate equals the one-year default, the
                ' entry is too old; otherwise a later diagnosis moved the window and the entry
                ' came before it.
                If SearchDate = SVToolMain.AuditEnd.AddYears(-1).AddDays(1) Then
                    comment = "More than 1 year prior to audit end"
                Else
                    comment = "Recorded before diagnosis"
                End If
            End If

            criteria.addEvent(CStr(item("ReadCode")), ReadDate, , CStr(item("Source")), comment)
        Next
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' The selection formula limits the shared Fails data to this service's rows, matching the
    ''' ServiceName that DoAudit passes to addToFails.
    ''' </summary>
    Private Sub ReportFails(ByVal sender As Object, ByVal e As EventArgs) Handles btnFails.Click, menuFails.Click
        If HasFails Then
            SVToolMain.ShowFailsReport("EScro SV - Multiple Sclerosis Fails Report", True, MainDataSet, "{Fails.Service} = '" & ServiceName & "'")
        Else
            MessageBox.Show("There are no Multiple Sclerosis fails to report on.")
        End If
    End Sub

    ''' <summary>
    ''' Opens a new report window on each click, bound to AuditTable, with practice details,
    ''' AuditEnd and the per-claim payment passed as parameters.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As EventArgs) Handles btnPayment.Click, menuPayment.Click
        Dim rptForm = New EscroSVNew.Reports
        Dim rpt = New hi_MSpayment
        rptForm.Text = "EScro SV - Multiple Sclerosis Payment Report"
        rptForm.CrystalReportViewer1.ReportSource = rpt
        rpt.SetDataSource(AuditTable)
        rpt.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        rpt.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        rpt.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        rpt.ParameterFields("Payment").CurrentValues.AddValue(Payment)
        rptForm.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the stored patient nodes in the selected grouping, then re-adds the
    ''' non-empty error groups when the error menu item is checked. Nothing happens before DoAudit.
    ''' The tree is cleared first because the same patient TreeNode objects are added again under
    ''' new group nodes on every call.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then
            Tab.clearTree()
            If radioBtnByPass.Checked Then GroupByPass()
            If radioBtnFullList.Checked Then GroupByAtoZ()
            If errorMenu.Checked Then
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

    ''' <summary>
    ''' Patient icons are reset to 0 here because the group node carries the status icon;
    ''' GroupByAtoZ sets the status icons again on these same nodes.
    ''' </summary>
    Private Sub GroupByPass()
        Dim passNode As New TreeNode("Passed (" & counts.GetCount("passed").ToString & ")")
        passNode.ImageIndex = 12
        passNode.SelectedImageIndex = 12

        Dim failNode As New TreeNode("Failed (" & counts.GetCount("Failed").ToString & ")")
        failNode.ImageIndex = 13
        failNode.SelectedImageIndex = 13

        Dim willFailNode As New TreeNode("Passed - Will Fail at the financial year end (" & counts.GetCount("willFail") & ")")
        willFailNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly("These patients will fail at the end of the financial year unless additional treatment is carried out" & Chr(13) & Chr(10) & "Expand each patient for details as to what is needing done for them to pass")
        willFailNode.ImageIndex = 14
        willFailNode.SelectedImageIndex = 14

        'Sort the patients dataset
        Dim patients() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
        'Put each patients node into the print tree or the failed tree as
        'Appropriate
        Dim patientNode As TreeNode
        ' Rows come sorted by surname, forename and date of birth. Disabled rows, from patients
        ' whose audit threw, are skipped.
        For Each row In patients
            patientNode = nodes.getNode(CType(row("NodeID"), Integer))
            patientNode.Collapse()
            patientNode.ImageIndex = 0
            patientNode.SelectedImageIndex = 0
            If CType(row("Pass"), Boolean) Then
                If CType(row("WillFail"), Boolean) Then
                    willFailNode.Nodes.Add(patientNode)
                Else
                    passNode.Nodes.Add(patientNode)
                End If
            Else
                failNode.Nodes.Add(patientNode)
            End If
        Next

        ' Only non-empty groups are added, in the order Passed, Will Fail, Failed.
        If passNode.Nodes.Count > 0 Then Tab.addNode(passNode)
        If willFailNode.Nodes.Count > 0 Then Tab.addNode(willFailNode)
        If failNode.Nodes.Count > 0 Then Tab.addNode(failNode)
    End Sub

    Private Sub GroupByAtoZ()
        'Create the main nodes
        Dim AtoZ As New TreeNode("Complete List (" & (counts.GetCount("passed") + counts.GetCount("willFail") + counts.GetCount("failed")).ToString & ")")
        ' The tooltip breaks the total in the node text down into its three outcome counts.
        AtoZ.Tag = EScroSVNew.TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("passed").ToString & Chr(13) & Chr(10) & "Passed - will fail: " & counts.GetCount("willFail").ToString & Chr(13) & Chr(10) & "Failed: " & counts.GetCount("failed").ToString)

        'Get an ordered list of all patients in the dataset
        Dim patients() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
        For Each row In patients
            Dim patient As TreeNode = nodes.getNode(CType(row("NodeID"), Integer))
            patient.Collapse()
            ' Each node gets its status icon back here, since GroupByPass may have reset it to 0.
            If CType(row("Pass"), Boolean) Then
                If CType(row("WillFail"), Boolean) Then
                    patient.ImageIndex = 14
                    patient.SelectedImageIndex = 14
                Else
                    patient.ImageIndex = 12
                    patient.SelectedImageIndex = 12
                End If
            Else
                patient.ImageIndex = 13
                patient.SelectedImageIndex = 13
            End If
            AtoZ.Nodes.Add(patient)
        Next
        ' Expanded so the full list is visible at once, while each patient node stays collapsed.
        AtoZ.Expand()
        Tab.addNode(AtoZ)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both radio buttons when the selection moves. The Checked test lets
    ''' only the newly selected button rebuild the tree, so it is rebuilt once.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked Then createNodes()
    End Sub

    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then createNodes()
    End Sub

#End Region

End Class
