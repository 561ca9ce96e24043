Imports EScroSVNew

''' <summary>
''' Audits patients for a depression enhanced service and turns the results into a tree, summary
''' figures, claims and reports. DoAudit loads the trigger patients into AuditTable and works out
''' each patient's episode of care from the episode codes. It then checks diagnosis, PHQ9 and
''' management plans inside that episode, picks a higher or lower rate by region, and writes the
''' results to the patient row, the counters, the fails, export and financial tables, and one stored
''' tree node per patient. createNodes, the report handlers, DebugPatient, ToggleErrors and Summary
''' only read what DoAudit left, so DoAudit must run first, and SetManagementTable must run before
''' DoAudit. ManagementResult holds the plan-linking logic that the audit and the debug trail share.
''' </summary>
Public Class hi_Depression_old
    ''' <summary>
    ''' Collects the nodes of patients whose enhanced service was completed before the year start.
    ''' DoAudit sets its label at the end of the audit, and createNodes adds it under every grouping
    ''' whenever it holds at least one node.
    ''' </summary>
    Private TreeExcluded As New TreeNode
    ''' <summary>
    ''' Passed to FillPatients at the start of DoAudit, which may add nodes to it. Like
    ''' UnhandledErrors, it reaches the tree only when it holds nodes and the errors menu, or
    ''' ToggleErrors, switches errors on.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Gets one node per patient row whose audit threw inside the Try block of DoAudit. The node's
    ''' tooltip carries the exception message.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    ''' <summary>
    ''' A new value has pass False. failReason is filled only when a fail node is added.
    ''' </summary>
    Protected Structure result
        Dim pass As Boolean
        ''' <summary>
        ''' Raw Value column of the matched row. For PHQ9, DoAudit passes it to GetScore to pull out
        ''' a numeric score.
        ''' </summary>
        Dim value As String
        Dim resultDate As Date
        ''' <summary>
        ''' Read code of the matched row. For a diagnosis pass, DoAudit turns its flag into the
        ''' DiagSort band and looks up its description for DiagnosisText.
        ''' </summary>
        Dim ReadCode As String
        Dim failReason As String
    End Structure
    ''' <summary>
    ''' Set to True whenever DoAudit records a failed criterion. reportFails reads it to choose
    ''' between opening the fails report and showing a no-fails message.
    ''' </summary>
    Private HasFails As Boolean = False
    ''' <summary>
    ''' Holds every code group the constructor registers: trigger, episode, diagnosis, PHQ9,
    ''' management plan and self help. GetWhere builds the Select filter for each group, and GetFlag
    ''' gives the number that drives the episode scan and the DiagSort bands.
    ''' </summary>
    Protected ReadCodes As New readCodeList()
    ''' <summary>
    ''' Filled with summary, criteria, money, budget and icon lines at the end of DoAudit, and drawn
    ''' onto the tab by renderOutput.
    ''' </summary>
    Private output As OutputDisplay = New OutputDisplay
    ''' <summary>
    ''' Each suffix is used with both an "Active " and an "Inactive " prefix, so a new suffix needs
    ''' both names listed here.
    ''' </summary>
    Protected counts As New CountObject("Active Passed Higher", "Active Passed Lower", "Active Failed Higher", "Active Failed Lower", _
                            "Inactive Passed Higher", "Inactive Passed Lower", "Inactive Failed Higher", "Inactive Failed Lower", "OnRegister", "RemovedThisYear", "Active PassDiag", "Active PassPHQ9", "Active PassMan", "Inactive PassDiag", "Inactive PassPHQ9", "Inactive PassMan")
    ''' <summary>
    ''' A quoted LIKE pattern for BNF codes that start with 0403, in a form that can be dropped
    ''' straight into a filter string.
    ''' </summary>
    Public Const Scripts = "'0403%'"
    ''' <summary>
    ''' Used as the service name for tree info, fails, the financial entry, the debug trail and the
    ''' text of the report menu.
    ''' </summary>
    Protected Const ServiceName = "Depression"
    ''' <summary>
    ''' Sent with every exported claim through AddToExport.
    ''' </summary>
    Protected Const ServiceCode = "3751"
    ''' <summary>
    ''' Becomes True only at the end of DoAudit, including an audit that found no patients. Until
    ''' then createNodes and ToggleErrors do nothing, and AuditCompleted reports False.
    ''' </summary>
    Private AuditState As Boolean
    ''' <summary>
    ''' Created in the constructor. It owns the tree, the report buttons and the grouping radio
    ''' buttons that getTab exposes.
    ''' </summary>
    Private Tab As ServiceTab

    ''' <summary>
    ''' Each report button shares its handler with the matching menu item through the Handles
    ''' clauses of the report methods further down.
    ''' </summary>
    WithEvents BtnRegister As New Button
    WithEvents BtnPayment As New Button
    WithEvents BtnFails As New Button
    WithEvents btnManagement As New Button
    ''' <summary>
    ''' Stores each audited patient node. The ID it returns is written to the row's NodeID column,
    ''' so the grouping methods can fetch the same node again.
    ''' </summary>
    Private nodes As New ServiceNodes

    ''' <summary>
    ''' The three radio buttons choose how createNodes groups the patient nodes. Each CheckedChanged
    ''' handler rebuilds the tree.
    ''' </summary>
    WithEvents radioBtnByPass As New RadioButton
    WithEvents radioBtnFullList As New RadioButton
    WithEvents radioBtnByDiag As New RadioButton

    ''' <summary>
    ''' Shared source data. The audit reads its ReadCodes and Scripts tables, and SVToolMain writes
    ''' fails, exports, the financial entry and debug rows into it.
    ''' </summary>
    Protected MainDataSet As DataSet
    ''' <summary>
    ''' Gets its rows from FillPatients, one per trigger patient. DoAudit then writes each patient's
    ''' results into the columns, and the grouping methods and reports read them back.
    ''' </summary>
    Protected AuditTable As DataTable
    ''' <summary>
    ''' The Checked state of this menu item decides whether createNodes adds the two error groups.
    ''' </summary>
    Private errorMenu As ToolStripMenuItem
    WithEvents menuFails As New ToolStripMenuItem("Fails")
    WithEvents menuPayment As New ToolStripMenuItem("Payment")
    WithEvents menuRegister As New ToolStripMenuItem("Register")
    WithEvents menuManagement As New ToolStripMenuItem("Management Plans")
    ''' <summary>
    ''' Groups the four report items under the service name. AddReportMenu attaches this single item
    ''' to a parent menu.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, New ToolStripItem() {menuPayment, menuFails, menuRegister, menuManagement})
    ''' <summary>
    ''' Collects the per-patient criteria trails that DebugPatient builds and writes them to the
    ''' Debug table.
    ''' </summary>
    Private depressionDebug As New ServiceDebug(ServiceName)

    ''' <summary>
    ''' North's lower rate is 0, so North lower-rate claims pay nothing.
    ''' </summary>
    Protected Const PaymentHigherNorth As Decimal = 80

    Protected Const PaymentLowerNorth As Decimal = 0

    ''' <summary>
    ''' Mid has two real rates. The lower one is used when the patient was referred to guided self
    ''' help during the episode.
    ''' </summary>
    Protected Const PaymentHigherMid As Decimal = 106.55

    Protected Const PaymentLowerMid As Decimal = 53.28

    Protected Const PaymentHigherSouthEast As Decimal = 106.55

    Protected Const PaymentLowerSouthEast As Decimal = 106.55

    ''' <summary>
    ''' Starts as True and is cleared only when FillPatients returns at least one row. NoPatients
    ''' exposes it.
    ''' </summary>
    Private a_noPatients As Boolean = True

    ''' <summary>
    ''' This table is shared by every instance. SetManagementTable keeps only its schema, and it
    ''' must be called before any patient on the register is audited, or FillManagementReport fails
    ''' on a null table.
    ''' </summary>
    Private Shared _ManagementTable As DataTable = Nothing
    ''' <summary>
    ''' Clone copies the columns but no rows, so later changes to the caller's table do not reach
    ''' this copy.
    ''' </summary>
    Public Shared Sub SetManagementTable(ByVal ManagementTable As DataTable)
        _ManagementTable = ManagementTable.Clone()
    End Sub
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property
    ''' <summary>
    ''' The Contains check stops a second call from adding the same menu item to the parent twice.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property
    ''' <summary>
    ''' Draws whatever DoAudit put into output, so it belongs after DoAudit.
    ''' </summary>
    Public Sub renderOutput()
        output.render(Tab)
    End Sub
    ''' <summary>
    ''' Keeps a reference to the source data set but takes only the schema of DestTable, so
    ''' AuditTable starts empty. It then registers every code group and places the report buttons
    ''' and grouping radio buttons on the tab.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef DestTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' Clone gives an empty table with the destination's columns, so each instance audits into
        ' its own table.
        AuditTable = DestTable.Clone
        Tab = New ServiceTab("Depression", treeImages)
        errorMenu = errors

        ' The shared table still holds rows from any earlier audit, so it is emptied here.
        If _ManagementTable IsNot Nothing Then _ManagementTable.Clear()

        ' The trigger group uses flag 0, which GetTriggers reads. Its code is also registered
        ' below as the Episode continue code, so a patient's trigger row shows up in the episode
        ' scan as well.
        ReadCodes.AddTrigger("", 0, New String() {"9k4.."})

        ' Episode flag 1 marks completion and flag 2 marks continue. The episode scan treats flag
        ' 2 as commence or extend and any other flag as completion.
        ReadCodes.Add("Episode", "Complete", 1, New String() {"9k40."})
        ' SetTermID pairs the code with the term ID that goes with it when AddReadCodeInsert
        ' offers to write that code to a record.
        ReadCodes.SetTermID("9k40.", "YanOZ")
        ReadCodes.Add("Episode", "Continue", 2, New String() {"9k4.."})
        ReadCodes.SetTermID("9k4..", "YanNg")
        ' Flags 1 to 9 map to DiagSort: 1-2 Mild, 3-4 Moderate, 5-8 Severe, 9 Bi-polar.
        ReadCodes.Add("Diagnosis", "single episode - mild", 1, New String() {"E1121", "Eu320"})
        ReadCodes.Add("Diagnosis", "recurring episode - mild", 2, New String() {"E1131", "Eu330"})
        ReadCodes.Add("Diagnosis", "single episode - moderate", 3, New String() {"E1122", "Eu321"})
        ReadCodes.Add("Diagnosis", "recurring episode - moderate", 4, New String() {"E1132", "Eu331"})
        ReadCodes.Add("Diagnosis", "single episode - severe", 5, New String() {"E1123", "Eu322"})
        ReadCodes.Add("Diagnosis", "recurring episode - severe", 6, New String() {"E1133", "Eu332"})
        ReadCodes.Add("Diagnosis", "single episode - severe + psychosis", 7, New String() {"E1124"})
        ReadCodes.Add("Diagnosis", "recurring episode - severe + psychosis", 8, New String() {"E1134"})
        ReadCodes.Add("Diagnosis", "manic depression (Bipolar)", 9, New String() {"E1160"})
        ' PHQ9, ManPlan and Self Help use flag 0 because only the presence and date of these codes
        ' matter, not a rank.
        ReadCodes.Add("PHQ9", "", 0, New String() {"388f."})
        ReadCodes.Add("ManPlan", "", 0, New String() {"8BK0."})
        ReadCodes.Add("Self Help", "", 0, New String() {"8HHq."})

        BtnRegister.Text = "Register"
        BtnPayment.Text = "Payment"
        BtnFails.Text = "Fails"
        btnManagement.Text = "Man. Plans"
        ' All four report buttons go on the tab. Their clicks reach the same handlers as the menu
        ' items.
        Tab.AddReportButtons(BtnPayment, BtnFails, BtnRegister, btnManagement)
        radioBtnByPass.Text = "Pass/Fail"
        ' Pass/Fail is the default grouping. Setting Checked here fires the CheckedChanged
        ' handler, but createNodes does nothing yet because AuditState is still False.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"
        radioBtnByDiag.Text = "Diagnosis"
        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList, radioBtnByDiag)


    End Sub

    ''' <summary>
    ''' Returns the flag 0 trigger codes registered in the constructor.
    ''' </summary>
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
    ''' Does nothing until the audit is done. Only error groups that hold nodes are added or
    ''' removed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then
                ' On a single-line If, the colon makes both statements conditional, so the group
                ' is collapsed and added only when it holds nodes.
                If TriggerErrors.Nodes.Count > 0 Then TriggerErrors.Collapse() : Tab.addNode(TriggerErrors)
                If UnhandledErrors.Nodes.Count > 0 Then UnhandledErrors.Collapse() : Tab.addNode(UnhandledErrors)
            Else
                If TriggerErrors.Nodes.Count > 0 Then Tab.removeNode(TriggerErrors)
                If UnhandledErrors.Nodes.Count > 0 Then Tab.removeNode(UnhandledErrors)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Audits every trigger patient and reports progress from 0 to 100 on worker. Returns the
    ''' number of active patients who passed at either payment level. Results go to AuditTable
    ''' columns, counts, the fails, export and financial tables, the shared management table and the
    ''' patient nodes kept in nodes.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        ' A budget of zero means none is set, and the budget line in output is then skipped.
        Dim budget As Decimal = SVToolMain.ServiceControls.getBudget("Depression")

        Dim HigherPayment As Decimal
        Dim LowerPayment As Decimal

        ' Both categories default to the plain service name. Only North, from the 2010/04/01 audit
        ' end, and Mid split them into separate claim categories.
        Dim PaymentCatHigher As String = "Depression"
        Dim PaymentCatLower As String = "Depression"

        ' The region string picks the two rates and, for North and Mid, the category names used
        ' when claims are exported.
        If SVToolMain.CHP = "North" Then
            HigherPayment = PaymentHigherNorth
            LowerPayment = PaymentLowerNorth
            ' From an audit end of 2010/04/01 onwards, North claims split into a higher category
            ' and a no-payment category.
            If SVToolMain.AuditEnd >= CDate("2010/04/01") Then
                PaymentCatHigher = "Depression - Higher"
                PaymentCatLower = "Depression - No Payment"
            End If
        ElseIf SVToolMain.CHP = "Mid" Then
            HigherPayment = PaymentHigherMid
            LowerPayment = PaymentLowerMid
            PaymentCatHigher = "Depression - Higher"
            PaymentCatLower = "Depression - Lower"
        ElseIf SVToolMain.CHP = "South East" Then
            HigherPayment = PaymentHigherSouthEast
            HigherPayment = PaymentHigherSouthEast

        Else
            HigherPayment = 106.55
            HigherPayment = 106.55
        End If

        Dim counter As Decimal
        Dim increment As Decimal

        Dim baseDate As Date
        baseDate = Now()

        ' AuditTable is expected to hold the trigger patients after this call, selected with the
        ' trigger filter. The row count checked next decides whether any audit runs.
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors, "", False)

        ' With no rows, only the Else branch runs. It reports 100 and a skipped status, and the
        ' counters stay at zero for the financial entry added after the If.
        If AuditTable.Rows.Count > 0 Then

            ' Decimal keeps the fraction. With 3 patients each step is 33.33…, and ReportProgress
            ' gets the value rounded to an Integer.
            increment = 100 / AuditTable.Rows.Count
            counter = 0
            worker.ReportProgress(0)
            a_noPatients = False


            ' Each row is one trigger patient. Its StartDate is the trigger date that anchors the
            ' episode.
            For Each selPatient As DataRow In AuditTable.Rows

                ' One bad row goes to UnhandledErrors and does not stop the audit of the rest.
                Try
                    'bring in the information from the query.
                    Dim Surname As String = StrConv(selPatient("Surname"), vbProperCase)
                    Dim Forename As String = StrConv(selPatient("Forename"), vbProperCase)
                    ' A DBNull in DateOfBirth or StartDate cannot convert to Date, so the row goes
                    ' to the Catch block.
                    Dim DOB As Date = selPatient("DateOfBirth")
                    Dim CHINumber As String = ""
                    ' CHINumber is the only field here that may be DBNull without ending the
                    ' patient's audit.
                    If Not IsDBNull(selPatient("CHINumber")) Then CHINumber = selPatient("CHINumber")
                    Dim StartDate As Date = selPatient("StartDate")
                    ' tmpDate drops the time of day, so every comparison below works on whole
                    ' days.
                    Dim tmpDate As Date = StartDate.Date

                    Dim CTActiveRcd As String = selPatient("ReadCode")
                    Dim STActive As Boolean = True
                    Dim ActiveDiagnosis As Boolean = True
                    ' Each patient starts on the register, active and included. The episode scan
                    ' and the year checks below can clear each of these.
                    Dim OnRegister As Boolean = True
                    Dim P9count As Integer = 0
                    Dim readCode As String = ""
                    Dim ndescription As String = ""
                    Dim onAntidepressant As Boolean = False
                    Dim patientKey As String = selPatient("PatientKey")
                    Dim failText As String = ""

                    SVToolMain.SetStatusText("Depression: Auditing " & Surname & ", " & Forename)
                    'create a tree node for the patients details
                    Dim pNode As New TreeNode()

                    ' TreeInfo carries the row for tooltips, debug and read code inserts. Child
                    ' nodes get their own clones.
                    Dim PatientInfo As New TreeInfo(selPatient, ServiceName)
                    pNode.Tag = PatientInfo
                    PatientInfo.IsMainNode = True

                    'add the patients details such as name and DOB to the tree node
                    PatientInfo.AllowDebug = True
                    PatientInfo.ToolTipTitle = Surname & ", " & Forename


                    ' Copying just this patient's read codes means every later Select scans one
                    ' patient, not the whole table.
                    Dim RCTable As DataTable = MainDataSet.Tables("ReadCodes").Clone

                    Dim rows() As DataRow
                    rows = MainDataSet.Tables("ReadCodes").Select("PatientKey = '" & patientKey & "'")
                    For Each row In rows
                        RCTable.ImportRow(row)
                    Next

                    'change the colour of the tree node to see which patients have already been audited
                    pNode.ForeColor = System.Drawing.Color.BlueViolet
                    ' Newest first, so the scan meets completions dated after the trigger before
                    ' it reaches the trigger's own row.
                    rows = RCTable.Select(ReadCodes.GetWhere("Episode"), "StartDate DESC")
                    Dim RowCount As Integer = rows.Length
                    ' New Date is the default Date value. The checks below read that same value,
                    ' written as Nothing, as meaning no completion.
                    Dim CompleteDate As New Date
                    Dim CompleteRcd As String = ""
                    ' Starts at the trigger date and only ever moves earlier.
                    Dim EpNodeDate As Date = tmpDate
                    Dim ESCommenceDates As New System.Collections.ObjectModel.Collection(Of Date)

                    ' Rows come newest first. Flag 2 (continue) dates are collected and the
                    ' earliest one pulls the episode start back. A completion dated after the
                    ' trigger date closes this episode. Because rows run newest first, the oldest
                    ' such completion is the one kept: completions on 01/11 and 01/09 after a
                    ' 01/06 trigger leave 01/09. A completion on or before the trigger date
                    ' belongs to an earlier episode, so the scan stops there and older continue
                    ' codes are ignored.
                    For Each row In rows
                        Dim erowDate As Date = row("StartDate")
                        Dim rowDate As Date = erowDate.Date
                        Dim rowCode As Integer = ReadCodes.GetFlag(row("ReadCode"))
                        'have they had an enhanced service complete read code 
                        If rowCode = 2 Then
                            'save the date
                            ESCommenceDates.Add(rowDate)
                            If rowDate < EpNodeDate Then EpNodeDate = rowDate
                        ElseIf rowDate > tmpDate Then
                            CompleteDate = rowDate
                            CompleteRcd = row("ReadCode")
                        Else
                            Exit For
                        End If
                    Next

                    ' The text is built here from the episode start, which may have moved earlier.
                    ' It is rebuilt with a GSH or Antidep. suffix near the end when the lower rate
                    ' applies.
                    pNode.Text = PatientInfo.NodeText(EpNodeDate, "")
                    ' The dates were added newest first and each is inserted at index 0, so the
                    ' children end up oldest first. The episode start date itself gets no child.
                    For Each ESDate In ESCommenceDates
                        ' Example: continue dates 01/09, 01/06 and 01/03 with an episode start of
                        ' 01/03 give two children, 01/06 then 01/09. A continue dated after the
                        ' trigger also becomes a child.
                        If Not ESDate = EpNodeDate Then
                            Dim cNode As New TreeNode(ESDate.ToString("dd/MM/yyyy") & " - " & "Enhanced Service Extended")
                            cNode.ForeColor = Drawing.Color.DarkGray
                            cNode.Tag = PatientInfo.Clone()
                            pNode.Nodes.Insert(0, cNode)
                        End If
                    Next

                    ' Nothing here is the default Date, meaning no completion code was found for
                    ' this episode.
                    If CompleteDate = Nothing Then

                    Else
                        ' Storing these values lets DebugPatient replay the same completion later
                        ' without rescanning the codes.
                        selPatient("CompleteDate") = CompleteDate
                        selPatient("CompleteReadCode") = CompleteRcd
                        'does the patient fall outside of the audit criteria 
                        If CompleteDate < SVToolMain.startOfYear Then
                            STActive = False
                        End If
                        ' Any completion found takes the patient off the register, even one inside
                        ' this year.
                        OnRegister = False
                        SVToolMain.addNode(pNode, SVToolMain.TreeIcon.Bullet, CompleteDate.ToString("dd/MM/yyyy") & " - Enhanced Service Completed", "", "", Drawing.Color.DarkGray, Nothing)


                    End If


                    selPatient("OnRegister") = OnRegister

                    ' The trailing space matters: counter keys are built as "Active " or "Inactive
                    ' " plus a suffix, and they must match the names given to counts.
                    Dim ActiveString As String = "Active "
                    If OnRegister Then
                        ' Counted before the criteria run, so a patient still on the register is
                        ' counted whether they later pass, fail or are inactive.
                        counts.Incriment("OnRegister")
                        Dim erd() As String = ReadCodes.GetReadCodes("Episode", 1)
                        ' The completion insert is offered only when exactly one Episode code has
                        ' flag 1.
                        If erd.Length = 1 Then
                            Dim completeCode As String = erd(0)
                            ' Offers to add the completion code to this patient's record. The term
                            ' ID set in the constructor goes with it.
                            PatientInfo.AddReadCodeInsert(completeCode, ReadCodes.GetTermID(completeCode), "Complete Depression Enhanced Service", "If you continue this will add a Depression enhanced service complete read code (9k40.) to the patients record on the date selected below. " & vbNewLine & vbNewLine & "This patient will still appear on the SV Tool for this financial year unless removed in a previous financial year.", True)
                            ' A patient still on the register whose trigger date is more than a
                            ' year before the audit end becomes Inactive. Example: trigger
                            ' 01/03/2009 with audit end 31/03/2010 gives 01/03/2010 < 31/03/2010,
                            ' so the patient is Inactive. Patients off the register always stay
                            ' Active.
                            If tmpDate.AddYears(1) < SVToolMain.AuditEnd Then ActiveDiagnosis = False : ActiveString = "Inactive "
                        End If
                    End If

                    ' Active, Included and CommenceDate feed the grouping filters, the reports and
                    ' DebugPatient. Rows with Included set to False are the ones left out of every
                    ' grouping.
                    selPatient("Active") = ActiveDiagnosis
                    selPatient("Included") = STActive
                    selPatient("CommenceDate") = EpNodeDate

                    ' Only included patients are checked against the criteria. Everyone else drops
                    ' to the Else branch and is filed as excluded.
                    If STActive Then

                        ' The evidence window closes on the completion date, or on the audit end
                        ' while the episode is still open.
                        Dim CompDate As Date
                        If CompleteDate = Nothing Then
                            CompDate = SVToolMain.AuditEnd
                        Else
                            CompDate = CompleteDate
                        End If

                        ' The same per-patient copy as the read codes, made for prescriptions.
                        Dim ScriptsTable As DataTable = MainDataSet.Tables("Scripts").Clone

                        rows = MainDataSet.Tables("Scripts").Select("PatientKey = '" & patientKey & "'")
                        For Each row In rows
                            ScriptsTable.ImportRow(row)
                        Next

                        ' Starts as True. The only things that clear it are Mid guided self help
                        ' and the North rule for mild diagnosis plus antidepressant.
                        Dim higherPayments As Boolean = True

                        Dim searchStart As Date
                        If tmpDate > SVToolMain.startOfYear Then searchStart = tmpDate.Date Else searchStart = SVToolMain.startOfYear

                        '**************     CRITERIA 1  ************************************

                        Dim matches() As DataRow = ScriptsTable.Select("BNFCode LIKE '0403%'", "DateIssued DESC")
                        For Each antidepressantScript As RCData.ScriptsRow In matches
                            If antidepressantScript.DateIssued.Date >= SVToolMain.startOfYear And antidepressantScript.DateIssued <= CompDate Then

                                SVToolMain.addNode(pNode, SVToolMain.TreeIcon.Bullet, String.Format("{0:d/MM/yyyy} - Prescribed {1}", antidepressantScript.DateIssued, antidepressantScript.DrugName), "BNF Code: " & antidepressantScript.BNFCode, "Antidepressant Prescriptions", Drawing.Color.DarkGray, Nothing)
                                ' onAntidepressant alone does not lower the payment. That happens only
                                ' when the diagnosis also turns out Mild.
                                If SVToolMain.CHP = "North" And SVToolMain.AuditEnd >= CDate("2010/04/01") Then
                                    onAntidepressant = True
                                End If


                                ' Only the newest script in the window is shown. It is shown in
                                ' every region, even where it does not change the payment.
                                Exit For

                            End If
                        Next

                        ' Only the first referral inside the episode is shown. In Mid it moves the
                        ' patient to the lower payment.
                        rows = RCTable.Select(ReadCodes.GetWhere("Self Help"), "StartDate DESC")
                        For Each selfHelpRow As RCData.ReadcodesRow In rows
                            ' The self help window covers the whole episode, from EpNodeDate,
                            ' while the script window starts at the year start.
                            If selfHelpRow.StartDate.Date >= EpNodeDate And selfHelpRow.StartDate.Date <= CompDate Then
                                SVToolMain.addNode(pNode, SVToolMain.TreeIcon.Bullet, selfHelpRow.StartDate.ToString("dd/MM/yyyy") & " - Referred to Guided Self Help", "Read code: " & selfHelpRow.Readcode, "Guided Self Help", Drawing.Color.DarkGray, Nothing)

                                If SVToolMain.CHP = "Mid" Then
                                    higherPayments = False
                                End If

                                Exit For
                            End If


                        Next


                        Dim result As result
                        ' Only North passes Firstonly, so there the most severe diagnosis in the
                        ' episode counts, not the latest one.
                        If SVToolMain.CHP = "North" Then
                            result = DoDateAudit(RCTable, pNode, EpNodeDate, CompleteDate, ReadCodes.GetWhere("Diagnosis"), "Diagnosis", "", " - not recorded", True, True)
                        Else
                            result = DoDateAudit(RCTable, pNode, EpNodeDate, CompleteDate, ReadCodes.GetWhere("Diagnosis"), "Diagnosis", "", " - not recorded", True)

                        End If


                        ' ReadCode is filled only on a pass. The fail branch does not use it.
                        readCode = result.ReadCode
                        If result.pass Then

                            Dim rcFlag As Integer = ReadCodes.GetFlag(readCode)
                            ' DiagnosisText is the description registered in the constructor for
                            ' this code, for example "single episode - mild".
                            selPatient("DiagnosisText") = (ReadCodes.GetDescription(readCode))
                            ' P9count counts the criteria passed. It reaches 3 only when
                            ' diagnosis, PHQ9 and management plans all pass.
                            P9count += 1
                            selPatient("Diagnosis") = "Pass"
                            counts.Incriment(ActiveString & "PassDiag")

                            selPatient("DiagReadCode") = readCode

                            Select Case rcFlag
                                'change wordings to be the same as in the payments.

                                Case 1, 2
                                    selPatient("DiagSort") = "Mild"
                                Case 3, 4
                                    selPatient("DiagSort") = "Moderate"
                                Case 5, 6, 7, 8
                                    selPatient("DiagSort") = "Severe"
                                Case 9
                                    selPatient("DiagSort") = "Bi-polar"
                            End Select

                        Else

                            selPatient("DiagnosisText") = ("Diagnosis not recorded")
                            selPatient("DiagSort") = "Not recorded"
                            selPatient("Diagnosis") = "Fail"
                            failText = failText + vbNewLine & "     Diagnosis"
                            ' Records the criterion and the reason DoDateAudit built, so they can
                            ' appear in the fails report.
                            SVToolMain.addToFails(MainDataSet, ServiceName, "Diagnosis", result.failReason, selPatient)
                            HasFails = True

                        End If

                        ' This relies on DiagSort being set in both branches above. In North a
                        ' mild diagnosis plus an antidepressant gives the lower payment, which is
                        ' 0 there.
                        If (selPatient("DiagSort") = "Mild" And onAntidepressant) Then higherPayments = False : selPatient("Script") = "m + a"

                        ' PHQ9 uses the same episode window as diagnosis and always takes the
                        ' newest row in that window, with no severity ranking.
                        result = DoDateAudit(RCTable, pNode, EpNodeDate, CompleteDate, ReadCodes.GetWhere("PHQ9"), "PHQ9", " - completed", " - not completed")
                        If result.pass Then
                            ' GetScore returns -1 when the value has no digits, and then PHQ9Score
                            ' is left unset.
                            Dim phq9Score As Integer = GetScore(result.value)
                            If phq9Score >= 0 Then selPatient("PHQ9Score") = phq9Score
                            P9count += 1
                            selPatient("PHQ9") = "Pass"
                            counts.Incriment(ActiveString & "PassPHQ9")
                        Else

                            selPatient("PHQ9") = "Fail"
                            failText = failText + vbNewLine & "     PHQ9"
                            SVToolMain.addToFails(MainDataSet, ServiceName, "PHQ9", result.failReason, selPatient)
                            HasFails = True

                        End If

                        ' Ascending order is required, because DoManagementAudit's duplicate-day
                        ' check compares each row only with the one before it.
                        rows = RCTable.Select(ReadCodes.GetWhere("ManPlan"), "StartDate ASC")

                        Dim ManSearchStart As Date
                        ' Management plans dated before 2008/04/01 are never counted, whatever the
                        ' episode start.
                        If EpNodeDate < CDate("2008/04/01") Then ManSearchStart = CDate("2008/04/01") Else ManSearchStart = EpNodeDate

                        Dim ManSearchEnd As Date

                        If CompleteDate = Nothing Then ManSearchEnd = SVToolMain.AuditEnd Else ManSearchEnd = CompleteDate

                        ' Carry-over rule, applied from the 2009/04/01 year onwards to episodes
                        ' begun before this year. If last year's plans already passed, only plans
                        ' from this year's start count. Otherwise the window reaches back six
                        ' months before the year start, but never before the episode start.
                        ' Example: year start 01/04/2010 with a failed previous year searches from
                        ' 01/10/2009.
                        If SVToolMain.startOfYear >= CDate("2009/04/01") And EpNodeDate < SVToolMain.startOfYear Then

                            Dim LastYearStart As Date
                            ' LastYearStart is the later of the episode start and the previous
                            ' year's start. Example: an episode from 01/09/2009 with a year start
                            ' of 01/04/2010 checks plans from 01/09/2009 to the end of the
                            ' previous year.
                            If EpNodeDate >= SVToolMain.startOfYear.AddYears(-1) Then LastYearStart = EpNodeDate Else LastYearStart = SVToolMain.startOfYear.AddYears(-1)
                            ' This call only decides where the current search starts. Its result
                            ' is not kept.
                            If DoManagementAudit(rows, LastYearStart, SVToolMain.endOfYear.AddYears(-1)).Pass Then
                                ManSearchStart = SVToolMain.startOfYear
                            Else
                                ManSearchStart = SVToolMain.startOfYear.AddMonths(-6)
                                ' Example: an episode start of 01/12/2009 with a year start of
                                ' 01/04/2010 and a failed previous year raises the search start
                                ' from 01/10/2009 to 01/12/2009.
                                If ManSearchStart < EpNodeDate Then ManSearchStart = EpNodeDate
                            End If
                        End If

                        ' This is the real pass decision. ManPlan also keeps every plan day for
                        ' the tree nodes and the management report.
                        Dim ManPlan As ManagementResult = DoManagementAudit(rows, ManSearchStart, ManSearchEnd)

                        ' Only patients on the register get rows in the management plan report.
                        If OnRegister Then ManPlan.FillManagementReport(selPatient, EpNodeDate)

                        Dim ManNode As TreeNode
                        ' A pass needs one plan day in the window with at least 2 later distinct
                        ' plan days within six months of it.
                        If ManPlan.Pass Then
                            ManNode = SVToolMain.addNode(pNode, SVToolMain.TreeIcon.management_plan, "Depression management plans", "Expand to view all management plans during the current episode of care.", "Depression Management Plans", Drawing.Color.DarkGreen, Nothing)
                            P9count += 1
                            selPatient("ManPlan") = "Pass"
                            counts.Incriment(ActiveString & "PassMan")
                        Else
                            Dim numPlans As String = ""
                            ' In this branch Pass is false, so no plan in the window links 2
                            ' others, and MaxPlans is 0, 1 or 2.
                            Select Case ManPlan.MaxPlans
                                Case 2
                                    numPlans = "2 plans"
                                Case 1
                                    numPlans = "1 plan"
                                Case Else
                                    numPlans = "No plans"
                            End Select

                            Dim planRuleNote As String

                            'determine if the audit is for financial year 08/09 if so alter the message.

                            If SVToolMain.startOfYear = CDate("2008/04/01") Then
                                planRuleNote = "Only management plans since the 1st of April 2008 are accepted."
                            Else
                                planRuleNote = "Management plans will only carry over from a previous financial year if the" & vbNewLine & "patient did not pass on management plans in that year."
                            End If

                            Dim expandString As String = ""
                            ' The expand hint is added only when there are plans to expand.
                            If ManPlan.HasManagementPlans Then expandString = vbNewLine & vbNewLine & "Expand to view all management plans during the current episode of care."

                            ManNode = SVToolMain.addNode(pNode, SVToolMain.TreeIcon.management_plan_red, "Depression management plans" & " - " & numPlans & " recorded", "3 depression management plans are required inside a 6 month period to generate a claim" & vbNewLine & "in the financial year when the last plan is present." & vbNewLine & vbNewLine & planRuleNote & expandString, "Depression Management Plans", Drawing.Color.Red, Nothing)
                            SVToolMain.addToFails(MainDataSet, ServiceName, "Depression management plans", numPlans & " recorded. At least 3 depression management plans are required inside a 6 month period to generate a claim in the financial year when the last plan is present. Only management plans since the 1st of April 2008 are accepted.", selPatient)
                            HasFails = True
                            ' On a fail, the ManPlan column holds the plan-count text, not "Fail",
                            ' so reports show how close the patient came.
                            selPatient("ManPlan") = numPlans
                            failText = failText + vbNewLine & "     Management Plan"
                        End If

                        ' Runs on both branches and hangs one grey, green or red child per plan in
                        ' the episode under ManNode.
                        ManPlan.AddNodes(ManNode, EpNodeDate)

                        ' The extension insert is offered only to an inactive patient still on the
                        ' register whose latest plan is within six months of today. This is
                        ' measured from today, not from the audit end.
                        If OnRegister = True And ManPlan.HasManagementPlans = True And Not ActiveDiagnosis Then
                            If ManPlan.MostRecentPlan >= DateAdd(DateInterval.Month, -6, Now()) Then

                                Dim erd() As String = ReadCodes.GetReadCodes("Episode", 2)

                                If erd.Length = 1 Then
                                    Dim extendCode As String = erd(0)
                                    PatientInfo.AddReadCodeInsert(extendCode, ReadCodes.GetTermID(extendCode), "Extend Depression Enhanced Service", "If you continue this will add a depression enhanced service read code (" & extendCode & ") to the patients record on the date selected below extending the current episode of care.", True)
                                End If
                            End If
                        End If


                        pNode.ForeColor = Drawing.Color.BlueViolet

                        ' Points is 0 to 3, one for each criterion passed.
                        selPatient("Points") = P9count
                        Dim Money As Decimal = 0, PaymentCat As String = ""

                        ' The higher payment applies unless Mid guided self help or the North
                        ' mild-plus-antidepressant rule cleared higherPayments.
                        If higherPayments Then
                            ' Example for Mid: a patient referred to guided self help gets 53.28
                            ' under "Depression - Lower". Anyone else gets 106.55 under
                            ' "Depression - Higher".
                            Money = HigherPayment : PaymentCat = PaymentCatHigher
                        Else
                            If SVToolMain.CHP = "North" And higherPayments = False Then pNode.ImageIndex = SVToolMain.TreeIcon.no_payment : pNode.SelectedImageIndex = SVToolMain.TreeIcon.no_payment
                            Money = LowerPayment : PaymentCat = PaymentCatLower
                        End If
                        ' Payment is stored for passing and failing patients alike.
                        selPatient("Payment") = Money

                        ' All three criteria must pass before a claim can be made.
                        If P9count = 3 Then
                            If SVToolMain.CHP = "Mid" And higherPayments = False Then
                                PatientInfo.ToolTipText = "Referred to Guided Self Help - Lower Payment"
                                pNode.Text = PatientInfo.NodeText(EpNodeDate, "GSH")
                            ElseIf SVToolMain.CHP = "North" And higherPayments = False And tmpDate >= CDate("2010/04/01") Then
                                PatientInfo.ToolTipText = "Mild depressive on an antidepressant  - no Payment"
                                pNode.Text = PatientInfo.NodeText(EpNodeDate, "Antidep.")
                            End If
                            ' Only active patients are exported for payment, even when all three
                            ' criteria pass.
                            If ActiveDiagnosis = True Then SVToolMain.AddToExport(MainDataSet, selPatient, PaymentCat, ServiceCode, tmpDate, Money, 0, 0)

                            ' Patients still on the register get a tick, and those whose episode
                            ' completed this year get a grey tick. North patients on the lower
                            ' rate get the single tick in both cases.
                            If OnRegister = True Then
                                ' In North, a no-payment patient gets the single tick whether it
                                ' passed or failed.
                                If SVToolMain.CHP = "North" And higherPayments = False Then
                                    pNode.ImageIndex = SVToolMain.TreeIcon.single_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.single_tick
                                Else
                                    pNode.ImageIndex = SVToolMain.TreeIcon.tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.tick
                                End If

                            Else
                                If SVToolMain.CHP = "North" And higherPayments = False Then
                                    pNode.ImageIndex = SVToolMain.TreeIcon.single_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.single_tick
                                Else
                                    pNode.ImageIndex = SVToolMain.TreeIcon.grey_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.grey_tick
                                End If

                            End If
                            ' Higher or Lower follows higherPayments, not the region. So both a
                            ' Mid guided self help patient and a North mild-plus-antidepressant
                            ' patient count as Lower.
                            If higherPayments = True Then counts.Incriment(ActiveString & "Passed Higher") Else counts.Incriment(ActiveString & "Passed Lower")

                            selPatient("Pass") = True
                            ' NodeID lets GroupByPass, GroupByAtoZ and GroupbyDiag find this node
                            ' again.
                            selPatient("NodeID") = nodes.addNode(pNode)


                        Else
                            ' The failing tooltip lists each failed criterion, gathered in
                            ' failText as the checks ran.
                            If SVToolMain.CHP = "Mid" And higherPayments = False Then
                                PatientInfo.ToolTipText = "Referred to Guided Self Help - Lower Payment" & vbNewLine & vbNewLine & "Failing on:" & failText

                                pNode.Text = PatientInfo.NodeText(EpNodeDate, "GSH")
                            ElseIf SVToolMain.CHP = "North" And higherPayments = False And tmpDate >= CDate("2010/04/01") Then
                                PatientInfo.ToolTipText = "Mild depressive on an antidepressant  - no Payment" & vbNewLine & vbNewLine & "Failing on:" & failText
                                pNode.Text = PatientInfo.NodeText(EpNodeDate, "Antidep.")
                            Else
                                PatientInfo.ToolTipText = "Failing on:" & failText

                            End If

                            ' The icons mirror the pass branch, using cross ticks instead of
                            ' ticks.
                            If OnRegister = True Then
                                If SVToolMain.CHP = "North" And higherPayments = False Then
                                    pNode.ImageIndex = SVToolMain.TreeIcon.single_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.single_tick
                                Else
                                    pNode.ImageIndex = SVToolMain.TreeIcon.green_cross_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.green_cross_tick
                                End If


                            Else
                                If SVToolMain.CHP = "North" And higherPayments = False Then
                                    pNode.ImageIndex = SVToolMain.TreeIcon.single_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.single_tick
                                Else
                                    pNode.ImageIndex = SVToolMain.TreeIcon.normal_cross_tick
                                    pNode.SelectedImageIndex = SVToolMain.TreeIcon.normal_cross_tick
                                End If

                            End If
                            If higherPayments = True Then counts.Incriment(ActiveString & "Failed Higher") Else counts.Incriment(ActiveString & "Failed Lower")

                            selPatient("Pass") = False
                            ' Only failing patients get the force-claim option.
                            PatientInfo.AllowForceClaim = True
                            selPatient("NodeID") = nodes.addNode(pNode)
                        End If


                    Else
                        ' Excluded patients get no NodeID. Grouping selects Included = True only,
                        ' so it never looks them up.
                        pNode.ForeColor = Drawing.Color.DarkGray
                        ' TreeExcluded is added by createNodes after the chosen grouping, so
                        ' excluded patients show in every view.
                        TreeExcluded.Nodes.Add(pNode)
                    End If

                Catch ex As Exception
                    'add the patients details such as name and DOB to the tree node
                    Dim uSurname = "<invalid surname>"
                    Dim uForename = "<invalid forename>"
                    Dim uDob As String = "<invalid date of birth>"
                    Dim uCHINumber As String = "<invalid CHINumber>"
                    If Not IsDBNull(selPatient("Surname")) Then uSurname = selPatient("Surname")
                    If Not IsDBNull(selPatient("Forename")) Then uForename = selPatient("Forename")
                    ' Each field is checked for DBNull and for a valid date, because the exception
                    ' may have come from these same fields.
                    If Not IsDBNull(selPatient("DateOfBirth")) Then If IsDate(selPatient("DateOfBirth")) Then uDob = CDate(selPatient("DateOfBirth")).ToString("dd/MM/yyyy")
                    If Not IsDBNull(selPatient("CHINumber")) Then uCHINumber = selPatient("CHINumber")

                    Dim pNode As New TreeNode()
                    ' The label uses the raw stored values, with placeholders where a value is
                    ' missing.
                    pNode.Text = uSurname & "; " & uForename & "; DOB: " & uDob & "; CHI: " & uCHINumber
                    ' The tooltip shows the message of the exception that stopped this patient's
                    ' audit.
                    pNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(pNode)
                    ' No NodeID was stored for this row, so Enabled = False keeps it out of every
                    ' grouping Select.
                    selPatient("Enabled") = False
                End Try

                ' This runs after the Try, so rows that threw still move progress on. Example:
                ' with 3 rows, the reports are 33, 67 and 100.
                counter = counter + increment
                worker.ReportProgress(counter)
            Next


            ' The final 100 is sent whatever the running total reached.
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Depression: Audit complete!")

            ' The criteria lines count as failed every patient in the group who did not pass that
            ' criterion.
            Dim totalActive = counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower") + counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")
            Dim totalInactive = counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower") + counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")


            ' In North, Passed Lower means mild plus an antidepressant, and it is shown as
            ' excluded, not as a claim.
            If SVToolMain.CHP = "North" Then
                output.AddSummary("Active patients")
                output.AddSummary("Patients who meet the payment criteria", counts.GetCount("Active Passed Higher"))
                output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("Active Failed Higher"), True)
                output.AddSummary("Patients excluded (Mild + Antidepressant)", counts.GetCount("Active Passed Lower"))
                output.AddSummary("Inactive patients")
                output.AddSummary("Patients who meet the payment criteria", counts.GetCount("Inactive Passed Higher"))
                output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("Inactive Failed Higher"), True)
                output.AddSummary("Patients excluded (Mild + Antidepressant)", counts.GetCount("Inactive Passed Lower"))
                output.AddSummary("Enhanced Service Register")
                output.AddSummary("Number of patients currently on the register", counts.GetCount("OnRegister"))
            Else

                output.AddSummary("Active patients")
                ' Outside North, lower-rate passes are real claims, so both levels are added
                ' together.
                output.AddSummary("Patients who meet the payment criteria", counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower"))
                output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower"), True)
                output.AddSummary("Inactive patients")
                output.AddSummary("Patients who meet the payment criteria", counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower"))
                output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower"), True)
                output.AddSummary("Enhanced Service Register")
                output.AddSummary("Number of patients currently on the register", counts.GetCount("OnRegister"))
            End If

            output.AddCriteria("Active Patients")
            ' Example: 10 active patients with 7 diagnosis passes show as 7 passed and 3 failed.
            output.AddCriteria("Diagnosis", counts.GetCount("Active PassDiag"), totalActive - counts.GetCount("Active PassDiag"))
            output.AddCriteria("PHQ9", counts.GetCount("Active PassPHQ9"), totalActive - counts.GetCount("Active PassPHQ9"))
            output.AddCriteria("Management Plan", counts.GetCount("Active PassMan"), totalActive - counts.GetCount("Active PassMan"))
            output.AddCriteria("Inactive Patients")
            output.AddCriteria("Diagnosis", counts.GetCount("Inactive PassDiag"), totalInactive - counts.GetCount("Inactive PassDiag"))
            output.AddCriteria("PHQ9", counts.GetCount("Inactive PassPHQ9"), totalInactive - counts.GetCount("Inactive PassPHQ9"))
            output.AddCriteria("Management Plan", counts.GetCount("Inactive PassMan"), totalInactive - counts.GetCount("Inactive PassMan"))


            output.AddMoney("Active patients", True)
            ' Income is rate times count for each level. Example for Mid: 4 higher and 2 lower
            ' passes give 4 × 106.55 + 2 × 53.28 = 532.76.
            output.AddMoney("Total income available for this year", HigherPayment * counts.GetCount("Active Passed Higher") + LowerPayment * counts.GetCount("Active Passed Lower"))
            output.AddMoney("Possible additional unearned income if failing patients pass", HigherPayment * counts.GetCount("Active Failed Higher") + LowerPayment * counts.GetCount("Active Failed Lower"), True)


            output.AddMoney("Inactive patients", True)
            output.AddMoney("Total possible income for this year", HigherPayment * counts.GetCount("Inactive Passed Higher") + LowerPayment * counts.GetCount("Inactive Passed Lower"))
            output.AddMoney("Possible additional unearned income if failing patients pass", HigherPayment * counts.GetCount("Inactive Failed Higher") + LowerPayment * counts.GetCount("Inactive Failed Lower"), True)

            ' The budget line is added only when a budget is set for the service.
            If Not budget = 0 Then
                ' Only the income from active passes is set against the budget.
                output.AddAnnualBudget(HigherPayment * counts.GetCount("Active Passed Higher") + LowerPayment * counts.GetCount("Active Passed Lower"), budget)
            End If


            output.AddIcon("Patients")
            ' The first legend group explains the patient icons set above. The Criteria group
            ' explains the management plan icons used on criterion nodes.
            output.AddIcon(SVToolMain.TreeIcon.green_cross_tick, "Failed", "")
            output.AddIcon(SVToolMain.TreeIcon.tick, "Passed", "")
            output.AddIcon(SVToolMain.TreeIcon.normal_cross_tick, "Failed and Enhanced Service Complete", "")
            output.AddIcon(SVToolMain.TreeIcon.grey_tick, "Passed and Enhanced Service Complete", "")
            If SVToolMain.CHP = "Mid" Then output.AddIcon(SVToolMain.TreeIcon.Bullet, "(GSH) indicates that the patient was referred to guided self help and attacts a lower payment", "")
            If SVToolMain.CHP = "North" And SVToolMain.AuditEnd >= CDate("2010/04/01") Then output.AddIcon(SVToolMain.TreeIcon.Bullet, "(Antidep.) indicates that the patient is being prescribed antidepressants and attacts no payment", "")
            output.AddIcon("Criteria")
            output.AddIcon(SVToolMain.TreeIcon.management_plan, "Passed", "")
            output.AddIcon(SVToolMain.TreeIcon.management_plan_red, "Failed", "")
        Else
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Depression: Audit skipped - no patients found")

        End If


        ' The financial entry is added even when no patients were found, with zero counts.
        SVToolMain.AddToFinancial(MainDataSet, ServiceName, counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower"), budget, HigherPayment * counts.GetCount("Active Passed Higher") + LowerPayment * counts.GetCount("Active Passed Lower"))
        ' The excluded group's label quotes the year start that decided exclusion.
        TreeExcluded.Text = "Enhanced service complete before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")
        ' From here on, createNodes, ToggleErrors and AuditCompleted treat the audit as finished,
        ' even when no patients were found.
        AuditState = True

        ' Returns the same active claim count that was sent to AddToFinancial.
        Return counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")

    End Function
    ''' <summary>
    ''' Rebuilds the criterion-by-criterion trail for one patient. It reads CommenceDate stored by
    ''' DoAudit, so it must run after DoAudit has audited that patient.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)

        Dim rows() As DataRow

        ' Every matching row is replayed, and each one uses the same patient's codes.
        rows = AuditTable.Select("PatientKey = '" & patientKey & "'")


        If rows.Length > 0 Then
            Dim selPatient As DataRow
            Dim CompleteDate As Date
            Dim CompleteRcd As String
            Dim CommenceDate As Date
            Dim CTActiveRcd As String
            Dim tmpDate As Date
            Dim STActive As Boolean
            Dim ActiveDiagnosis As Boolean
            Dim STNodeTitle As String
            Dim manPlan As ManagementResult
            Dim ManSearchEnd As Date
            Dim ManSearchStart As Date
            Dim ActiveString As String
            Dim p As ServiceDebug.DebugPatient

            For Each selPatient In rows
                ' The trigger date, taken the same way as in DoAudit.
                tmpDate = CDate(selPatient("StartDate")).Date
                CTActiveRcd = selPatient("ReadCode")
                ActiveDiagnosis = True
                STActive = True
                ActiveString = ""
                STNodeTitle = ""
                CompleteRcd = ""

                Dim RCTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim patientRows() As DataRow
                patientRows = MainDataSet.Tables("ReadCodes").Select("PatientKey = '" & patientKey & "'")
                For Each row In patientRows
                    RCTable.ImportRow(row)
                Next
                'set the baseline dates in readiness for post audit process.
                CommenceDate = selPatient("CommenceDate")
                CompleteDate = Nothing
                CompleteRcd = ""
                ' The DBNull checks cover patients with no completion, whose completion columns
                ' DoAudit never wrote.
                If Not IsDBNull(selPatient("CompleteDate")) Then CompleteDate = selPatient("CompleteDate")
                If Not IsDBNull(selPatient("CompleteReadCode")) Then CompleteRcd = selPatient("CompleteReadCode")

                p = depressionDebug.addPatient(patientKey, CommenceDate, CTActiveRcd, CompleteDate, CompleteRcd)
                ' Sorted newest first like DoAudit, with ReadCode breaking ties so that same-day
                ' rows list in a stable order.
                Dim RCrows = RCTable.Select(ReadCodes.GetWhere("Episode"), "StartDate DESC, ReadCode")
                ' Becomes True at the first completion on or before the trigger date. Unlike
                ' DoAudit, the loop keeps going and labels the older rows instead of stopping.
                Dim activeEpisode As Boolean = False

                Dim EpNodeDate As Date = tmpDate
                'CHECKS FOR AN ACTIVE EPISODE OF CARE
                With p.newCriteria("Episode start/stop", ReadCodes.GetWhere("Episode"))
                    ' The episode criterion is always marked as passed. Its events only explain
                    ' how the dates were found.
                    .passed = True
                    For Each row In RCrows
                        Dim passString As String = ""
                        Dim TmpEndDate As Date = row("StartDate")
                        Dim tmpEpRow As DateTime = TmpEndDate.Date
                        Dim episodeFlag As Integer = ReadCodes.GetFlag(row("ReadCode"))

                        ' Once a completion on or before the trigger date has been met, every
                        ' older row belongs to an earlier episode.
                        If activeEpisode Then
                            If episodeFlag = 2 Then passString = "ES commenced: Before current episode" Else passString = "ES completed: Before current episode"
                        Else
                            If episodeFlag = 2 Then
                                If tmpEpRow < EpNodeDate Then EpNodeDate = tmpEpRow
                                passString = "ES commenced/extended"
                            ElseIf tmpEpRow > tmpDate Then
                                passString = "ES complete for this episode of care"
                            Else
                                passString = "ES complete: before current episode of care"
                                activeEpisode = True
                            End If
                        End If
                        .addEvent(row("ReadCode"), tmpEpRow, "", row("Source"), passString)

                    Next
                End With

                If CompleteDate = Nothing Then
                    ManSearchEnd = SVToolMain.AuditEnd
                Else
                    ManSearchEnd = CompleteDate
                End If

                ' Only the current region's payment-level criterion is traced: self help for Mid,
                ' and antidepressant scripts for North from the 2010/04/01 audit end.
                If SVToolMain.CHP = "Mid" Then
                    With p.newCriteria("Guided Self Help (Payment level criteria - Mid CHP only)", ReadCodes.GetWhere("Self Help"))
                        .passed = True

                        RCrows = RCTable.Select(ReadCodes.GetWhere("Self Help"), "StartDate DESC")

                        For Each selfHelpRow As RCData.ReadcodesRow In RCrows
                            Dim str1 As String = ""
                            ' The same window as DoAudit's self help check, from the rescanned
                            ' episode start to ManSearchEnd.
                            If selfHelpRow.StartDate.Date >= EpNodeDate And selfHelpRow.StartDate.Date <= ManSearchEnd Then
                                str1 = "Recorded during current episode of care - Lower payment"
                            End If

                            .addEvent(selfHelpRow.Readcode, selfHelpRow.StartDate, "", selfHelpRow.Source, str1)
                        Next
                    End With
                ElseIf SVToolMain.CHP = "North" And SVToolMain.AuditEnd >= CDate("2010/04/01") Then

                    Dim TempScripts As DataTable = MainDataSet.Tables("Scripts").Clone
                    patientRows = MainDataSet.Tables("Scripts").Select("PatientKey = '" & patientKey & "'")
                    For Each row In patientRows
                        TempScripts.ImportRow(row)
                    Next

                    With p.newCriteria("Antidepressant Script (Payment level criteria - North CHP only", "BNFCode LIKE ''0403%''")
                        .passed = True
                        Dim scriptRows() As DataRow
                        ' Every script is listed. Only those inside the year window get the
                        ' no-payment note, and none of them ends the list early.
                        scriptRows = TempScripts.Select("BNFCode LIKE '0403%'", "DateIssued DESC")
                        For Each script As RCData.ScriptsRow In scriptRows
                            Dim sstring As String = script.DrugName
                            If script.DateIssued.Date >= SVToolMain.startOfYear And script.DateIssued <= ManSearchEnd Then
                                sstring = script.DrugName & "; Antidepressant prescription during current financial year - No payment"

                            End If
                            .addEvent(script.BNFCode, script.DateIssued, "", "Script", sstring)
                        Next
                    End With


                End If


                Dim SearchSTART As Date
                Dim STDownPlus As Date
                SearchSTART = EpNodeDate
                If tmpDate > SVToolMain.startOfYear Then STDownPlus = tmpDate Else STDownPlus = SVToolMain.startOfYear
                ' Diagnosis is traced from the rescanned episode start, the same window DoAudit
                ' uses, but without the North severity ranking.
                DebugDate(RCTable, p, SearchSTART, CompleteDate, ReadCodes.GetWhere("Diagnosis"), "Payment Criteria 1: Diagnosis")

                ' The PHQ9 trail starts from the trigger date, not the extended episode start.
                DebugDate(RCTable, p, tmpDate, CompleteDate, ReadCodes.GetWhere("PHQ9"), "Payment Criteria 2: PHQ9")

                Dim ManWhere As String = ReadCodes.GetWhere("ManPlan")
                RCrows = RCTable.Select(ManWhere, "StartDate ASC")


                Dim LastYearStart As Date
                ' These windows repeat DoAudit's management plan rules, using the stored
                ' CommenceDate.
                If CommenceDate < CDate("2008/04/01") Then ManSearchStart = CDate("2008/04/01") Else ManSearchStart = CommenceDate

                If CompleteDate = Nothing Then ManSearchEnd = SVToolMain.AuditEnd Else ManSearchEnd = CompleteDate

                If SVToolMain.startOfYear >= CDate("2009/04/01") And CommenceDate < SVToolMain.startOfYear Then
                    If CommenceDate >= SVToolMain.startOfYear.AddYears(-1) Then LastYearStart = CommenceDate Else LastYearStart = SVToolMain.startOfYear.AddYears(-1)
                    manPlan = DoManagementAudit(RCrows, LastYearStart, SVToolMain.endOfYear.AddYears(-1))
                    ' The previous-year trail is added as its own criterion, before the
                    ' current-year one.
                    manPlan.AddDebug(p.newCriteria("Management plans: Previous year", ManWhere), CommenceDate)
                    If manPlan.Pass Then
                        ManSearchStart = SVToolMain.startOfYear
                    Else
                        ManSearchStart = SVToolMain.startOfYear.AddMonths(-6)
                    End If
                End If

                ' The current-year run uses the same ascending RCrows, which DoManagementAudit
                ' needs.
                manPlan = DoManagementAudit(RCrows, ManSearchStart, ManSearchEnd)
                manPlan.AddDebug(p.newCriteria("Management plans: Current year", ManWhere), CommenceDate)
            Next

            ' The last argument says whether the North antidepressant rule applies to this audit.
            depressionDebug.fillTable(patientKey, MainDataSet.Tables("Debug"), (SVToolMain.CHP = "North" And SVToolMain.AuditEnd >= CDate("2010/04/01")))

        End If

    End Sub
    ''' <summary>
    ''' A simple list of entries for a management plan trail, each holding a read code, a date, a
    ''' source and a comment.
    ''' </summary>
    Private Class DebugManagementEvents
        Public Events As System.Collections.ObjectModel.Collection(Of DebugManagementEvent)

        Public Sub New()
            Events = New System.Collections.ObjectModel.Collection(Of DebugManagementEvent)
        End Sub
        Public Sub AddEvent(ByVal ReadCode As String, ByVal StartDate As Date, ByVal Source As String, ByVal Comment As String)
            Events.Add(New DebugManagementEvent(ReadCode, StartDate, Source, Comment))
        End Sub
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
    End Class
    ''' <summary>
    ''' Holds one entry per distinct plan day in date order. LinkedPlans is the number of later plan
    ''' days within six months, capped at the search end.
    ''' </summary>
    Protected Class ManagementResult
        ''' <summary>
        ''' Set by DoManagementAudit as soon as any plan links 2 others. The audit and
        ''' FillManagementReport both read it.
        ''' </summary>
        Public Pass As Boolean = False
        ''' <summary>
        ''' Entries are kept in the order added, which is ascending date, so index order is date
        ''' order.
        ''' </summary>
        Private ManResults As New System.Collections.ObjectModel.Collection(Of ManResult)
        ''' <summary>
        ''' Index into the sorted rows of the first plan row on or after the search start. A value
        ''' of -1 means there is no such row.
        ''' </summary>
        Public ReportFrom As Integer = -1

        ''' <summary>
        ''' The window the plans were judged against. AddNodes, MaxPlans and FillManagementReport
        ''' reuse it.
        ''' </summary>
        Private m_SearchStart As Date
        Private m_SearchEnd As Date

        Public Sub New(ByVal SearchStart As Date, ByVal SearchEnd As Date)
            MyBase.New()
            m_SearchStart = SearchStart
            m_SearchEnd = SearchEnd
        End Sub

        ''' <summary>
        ''' The caller must add one entry per distinct day, in ascending order. Nothing here sorts
        ''' or removes duplicates.
        ''' </summary>
        Public Sub AddPlan(ByVal PlanDate As Date, ByVal PlanRC As String, ByVal Source As String)

            Dim newman As New ManResult

            newman.ManDate = PlanDate
            newman.ManReadCode = PlanRC
            newman.source = Source

            ManResults.Add(newman)

        End Sub

        Public ReadOnly Property HasManagementPlans() As Boolean
            Get
                If ManResults.Count > 0 Then Return True Else Return False
            End Get
        End Property

        Public ReadOnly Property MostRecentPlan() As Date
            Get
                ' Plans are added in ascending date order, so the last entry is the latest.
                If ManResults.Count > 0 Then Return ManResults(ManResults.Count - 1).ManDate Else Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Plans are one per day, so the first date match is the only one.
        ''' </summary>
        Public Sub SetLinkedPlans(ByVal InitialPlanDate As Date, ByVal LinkedPlans As Integer)
            Dim plan As ManResult
            For Each plan In ManResults
                If plan.ManDate = InitialPlanDate Then
                    plan.LinkedPlans = LinkedPlans
                    Exit For
                End If
            Next
        End Sub


        ''' <summary>
        ''' Plans before InitialStart are left out. Plans before the search start are grey. A plan
        ''' linking 2 or more starts a green run that also covers the next LinkedPlans plans; the
        ''' rest are red. Example: 01/05, 01/07 and 01/09 are all green, and a later 01/12 linking 0
        ''' is red.
        ''' </summary>
        Public Sub AddNodes(ByVal manNode As TreeNode, ByVal InitialStart As Date)

            ' pass counts down how many of the following plans still belong to the latest green
            ' run.
            Dim pass As Integer = 0

            Dim plan As ManResult
            For Each plan In ManResults
                ' Plans dated after the search end are left out as well.
                If plan.ManDate >= InitialStart And plan.ManDate <= m_SearchEnd Then
                    If plan.ManDate < m_SearchStart Then
                        Dim ManNoteDetail As String
                        ' The grey note's wording depends on whether the window start is the 2008
                        ' cut-off or a carry-over limit.
                        If m_SearchStart = CDate("2008/04/01") Then ManNoteDetail = "Only management plans from the 1st April 2008 are accepted" Else ManNoteDetail = "Management plans from the previous financial year are only accepted if the patient" & vbNewLine & "did not have 3 management plans during a 6 month period in that year."
                        SVToolMain.addNode(manNode, SVToolMain.TreeIcon.Bullet, plan.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", ManNoteDetail & vbNewLine & "Read code: " & plan.ManReadCode, "Depression management plan on " & plan.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.DarkGray, Nothing)
                    Else
                        If plan.LinkedPlans >= 2 Then
                            ' A new green run resets the countdown to this plan's own link count,
                            ' even if an earlier run still had plans left.
                            pass = plan.LinkedPlans
                            SVToolMain.addNode(manNode, SVToolMain.TreeIcon.management_plan, plan.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "Read code: " & plan.ManReadCode, "Depression management plan on " & plan.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.DarkGreen, Nothing)
                        Else
                            If pass > 0 Then
                                pass -= 1
                                SVToolMain.addNode(manNode, SVToolMain.TreeIcon.management_plan, plan.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "Read code: " & plan.ManReadCode, "Depression management plan on " & plan.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.DarkGreen, Nothing)
                            Else
                                SVToolMain.addNode(manNode, SVToolMain.TreeIcon.management_plan_red, plan.ManDate.ToString("dd/MM/yyyy") & " - Depression management plan", "This management plan was not recorded with in a 6 month period containing 2 other accepted plans" & vbNewLine & "Read code: " & plan.ManReadCode, "Depression management plan on " & plan.ManDate.ToString("dd/MM/yyyy"), Drawing.Color.Red, Nothing)
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Uses the same colouring rules as AddNodes but writes debug events with reasons. Every
        ''' plan gets an event, including plans before InitialStart or after the search end.
        ''' </summary>
        Public Sub AddDebug(ByRef c As ServiceDebug.debugCriteria, ByVal InitialStart As Date)
            Dim pass As Integer = 0
            Dim passAs As String
            Dim plan As ManResult
            For Each plan In ManResults
                passAs = ""
                If plan.ManDate <> Nothing Then
                    If plan.ManDate < InitialStart Then
                        passAs = "Skipped: before current episode"
                    ElseIf plan.ManDate >= InitialStart And plan.ManDate <= m_SearchEnd Then
                        If plan.ManDate < m_SearchStart Then
                            If m_SearchStart = CDate("2008/04/01") Then passAs = "Skipped: only management plans since 1st April 2008 are accepted" Else passAs = "Skipped: Management plans from the previous financial year not accepted"
                        Else
                            If plan.LinkedPlans >= 2 Then
                                ' The criterion passes when any plan in the window links 2 or more
                                ' others.
                                c.passed = True
                                passAs = "Passed: This plan is in a 6 month period along with the following " & plan.LinkedPlans & " plans"
                                pass = plan.LinkedPlans
                            Else
                                If pass > 0 Then
                                    passAs = "Passed: This plan is in a 6 month period with the preceding plans"
                                    pass -= 1
                                Else
                                    passAs = "Failed: Not with in a 6 month period with 2 more plans"
                                End If
                            End If
                        End If
                    Else
                        passAs = "Skipped: after current episode"
                    End If
                    c.addEvent(plan.ManReadCode, plan.ManDate, "", plan.source, passAs)
                Else
                    c.addEvent(plan.ManReadCode, plan.ManDate, "", plan.source, "Skipped: duplicate")
                End If
            Next
        End Sub

        ''' <summary>
        ''' This is the largest run in the window, counting a plan and its linked ones. The example
        ''' above gives 3.
        ''' </summary>
        Public ReadOnly Property MaxPlans() As Integer
            Get
                Dim max As Integer = 0
                Dim plan As ManResult
                For Each plan In ManResults
                    If plan.ManDate >= m_SearchStart And plan.ManDate <= m_SearchEnd Then
                        If (plan.LinkedPlans + 1) > max Then max = plan.LinkedPlans + 1
                    End If
                Next
                Return max
            End Get
        End Property

        ''' <summary>
        ''' Adds one row per plan between the episode start and the search end. PassingPlan is set
        ''' only on the last plan in the whole list.
        ''' </summary>
        Public Sub FillManagementReport(ByVal pRow As DataRow, ByVal InitialStart As Date)
            'this puts in all the management plans that have been agreed each year to the advantage of the audit and to help the user
            'understand the data.
            Dim newmana As DataRow
            Dim NA As Integer = 0
            Dim plan As ManResult
            For Each plan In ManResults
                If plan.ManDate >= InitialStart And plan.ManDate <= m_SearchEnd Then
                    ' Writes to the shared table, so rows from every patient of this audit collect
                    ' there until the next constructor call clears them.
                    newmana = _ManagementTable.NewRow()
                    newmana("PatientKey") = pRow("PatientKey")
                    newmana("Surname") = pRow("Surname")
                    newmana("Forename") = pRow("Forename")
                    newmana("DateOfBirth") = pRow("DateOfBirth")
                    ' These columns must exist both in the patient row and in the management
                    ' table's schema.
                    newmana("SeenByClinicianCode") = pRow("SeenByClinicianCode")
                    newmana("SeenByName") = pRow("SeenByName")
                    newmana("ManagementPlanDate") = plan.ManDate
                    newmana("Active") = pRow("Active")
                    ' Plans between the episode start and the search start, such as carried-over
                    ' ones, are listed but marked as not included.
                    If plan.ManDate < m_SearchStart Then
                        newmana("IncludedForAudit") = False
                        newmana("Comment") = "This management plan is not included for the financial year being audited"
                    Else
                        newmana("IncludedForAudit") = True
                        newmana("Comment") = "This management plan is included for the financial year being audited"
                    End If
                    ' PassingManagementPlan is set on every row of a passing patient. PassingPlan
                    ' goes only on the last entry in the list, so no row gets it when that entry
                    ' lies after the search end.
                    If Pass Then
                        newmana("PassingManagementPlan") = True
                        If ManResults.IndexOf(plan) = ManResults.Count - 1 Then
                            newmana("PassingPlan") = 1
                        End If
                    End If

                    _ManagementTable.Rows.Add(newmana)
                    NA += 1
                End If
            Next

            ' With no plan in range, one placeholder row keeps the patient in the report.
            If NA = 0 Then

                Dim nomana As DataRow
                nomana = _ManagementTable.NewRow
                nomana("PatientKey") = pRow("PatientKey")
                nomana("Surname") = pRow("Surname")
                nomana("Forename") = pRow("Forename")
                nomana("DateOfBirth") = pRow("DateOfBirth")
                nomana("SeenByClinicianCode") = pRow("SeenByClinicianCode")
                nomana("SeenByName") = pRow("SeenByName")
                nomana("Active") = pRow("Active")
                nomana("IncludedForAudit") = False
                nomana("Comment") = "No management plans recorded during this episode of care."
                _ManagementTable.Rows.Add(nomana)
            End If
        End Sub

        ''' <summary>
        ''' One plan day, with the count of later plan days linked to it within six months.
        ''' </summary>
        Private Class ManResult
            Friend ManDate As Date = Nothing
            Friend ManReadCode As String = ""
            Friend LinkedPlans As Integer = 0
            Friend source As String = ""
        End Class
    End Class
    Private Structure EScommence
        Dim StartDate As Date
        Dim readcode As String
    End Structure


    ''' <summary>
    ''' Checks that a code matching filter lies between SearchDate and removaldate, or the audit end
    ''' when there is no removal date, and adds a green or red node under nodename. If SearchDate is
    ''' Nothing, the newest row passes whatever its date.
    ''' </summary>
    Protected Function DoDateAudit(ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal SearchDate As Date, ByVal removaldate As Date, ByVal filter As String, ByVal subject As String, ByVal passText As String, ByVal failText As String, Optional ByVal IncludeDesc As Boolean = False, Optional ByVal Firstonly As Boolean = False) As result
        Dim rowdate As Date
        Dim forder As String = ""
        ' With Firstonly the rows are walked oldest first, and each in-window row of a higher
        ' severity rank replaces the result. The most severe diagnosis wins, not the newest, and
        ' the tree can show several escalating diagnosis nodes.
        If Firstonly Then forder = "StartDate" Else forder = "StartDate DESC"

        ' rows holds every match, and the date window is checked inside the loop.
        Dim rows() As DataRow = DTable.Select(filter, forder)
        Dim endDate As Date
        ' A default removal date means the episode is still open, so the audit end closes the
        ' window.
        If removaldate = Nothing Then endDate = SVToolMain.AuditEnd Else endDate = removaldate
        Dim Records As Integer = rows.Length

        Dim reason As String
        If SearchDate <> Nothing Then
            ' A SearchDate equal to the start of the year means the episode began earlier, so the
            ' reason is worded per financial year, not per episode.
            If SearchDate <> SVToolMain.startOfYear Then
                ' Example: a SearchDate of 01/06/2009 gives "Must be recorded once since the
                ' enhanced service was initially commenced (01/06/2009)".
                reason = "Must be recorded once since the enhanced service was initially commenced (" & SearchDate.ToString("dd/MM/yyyy") & ")"
            Else
                reason = "Must be recorded at least once in the current financial year"
            End If
        Else
            reason = "Must be recorded at least once"
        End If

        Dim result As result
        result = New result

        If Records > 0 Then
            Dim erow As Date = rows(0)("StartDate")
            rowdate = erow.Date
            If SearchDate = Nothing Then
                result.value = rows(0)("Value")
                result.ReadCode = rows(0)("ReadCode")
                result.pass = True
                result.resultDate = rowdate
                If IncludeDesc Then
                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(rows(0)("ReadCode")), "Read code: " & rows(0)("ReadCode"), "", Drawing.Color.DarkGreen, Nothing)
                Else
                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & ": " & rows(0)("ReadCode"), "", "", Drawing.Color.DarkGreen, Nothing)
                End If
            Else
                ' Risk is the best rank kept so far and nrisk is the rank of the current row: 1
                ' for mild, 2 for moderate, 3 for severe.
                Dim Risk As Integer = 0
                Dim nrisk As Integer = 0
                For Each row As DataRow In rows
                    Dim erowdate As Date = row("StartDate")
                    rowdate = erowdate.Date
                    ' Rows after the end date are skipped. If every row is after it, no node is
                    ' added and the result stays a fail with an empty failReason.
                    If rowdate <= endDate Then
                        If Firstonly Then

                            ' The rank comes from the words mild, moderate and severe in the code
                            ' description, so renaming the diagnosis descriptions changes which
                            ' diagnosis is picked.
                            If ReadCodes.GetDescription(row("ReadCode")).Contains("mild") Then
                                nrisk = 1
                            ElseIf ReadCodes.GetDescription(row("ReadCode")).Contains("moderate") Then
                                nrisk = 2
                            ElseIf ReadCodes.GetDescription(row("ReadCode")).Contains("severe") Then
                                nrisk = 3
                            End If

                            ' Example: mild on 01/05 and then severe on 01/08, both inside the
                            ' window, give two green nodes and the severe code as the result. A
                            ' later moderate row adds nothing.
                            If rowdate >= SearchDate And nrisk > Risk Then

                                If ReadCodes.GetDescription(row("ReadCode")).Contains("mild") Then
                                    Risk = 1
                                ElseIf ReadCodes.GetDescription(row("ReadCode")).Contains("moderate") Then
                                    Risk = 2
                                ElseIf ReadCodes.GetDescription(row("ReadCode")).Contains("severe") Then
                                    Risk = 3
                                End If

                                result.value = row("Value")
                                result.ReadCode = row("ReadCode")
                                result.pass = True
                                result.resultDate = rowdate
                                If IncludeDesc Then
                                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(row("ReadCode")), "Read code: " & row("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                Else
                                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & row("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                End If
                            End If
                        Else
                            ' Only the newest row on or before the end date decides the outcome.
                            ' Inside the window it passes; before SearchDate it fails, and its
                            ' date is quoted in the reason. Example: window 01/04/2010 to
                            ' 31/03/2011 with rows on 15/04/2011 and 10/02/2011 passes on
                            ' 10/02/2011.
                            If rowdate >= SearchDate Then
                                result.value = row("Value")
                                result.ReadCode = row("ReadCode")
                                result.pass = True
                                result.resultDate = rowdate
                                If IncludeDesc Then
                                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & ": " & ReadCodes.GetDescription(row("ReadCode")), "Read code: " & row("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                Else
                                    SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & row("ReadCode"), subject, Drawing.Color.DarkGreen, Nothing)
                                End If

                                Exit For
                            Else

                                ' The red node quotes the date of that newest row, so the user can
                                ' see how far outside the window it fell.
                                SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan_red, subject & failText, reason & vbNewLine & "Last entry recorded on " & rowdate.ToString("dd/MM/yyyy"), subject, Drawing.Color.Red, Nothing)
                                result.failReason = reason & ". Last entry recorded on " & rowdate.ToString("dd/MM/yyyy") & ". "
                                Exit For
                            End If
                        End If

                    End If
                Next
            End If
        Else
            ' With no matching rows at all, the fail reason starts with "No entry recorded ever".
            SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan_red, subject & failText, reason & vbNewLine & "No entry recorded ever", subject, Drawing.Color.Red, Nothing)
            result.failReason = "No entry recorded ever. " & reason
        End If

        Return result

    End Function
    ''' <summary>
    ''' Marks every row between SearchDate and the end date as passed.
    ''' </summary>
    Private Sub DebugDate(ByVal DTable As DataTable, ByRef p As ServiceDebug.DebugPatient, ByVal SearchDate As Date, ByVal removalDate As Date, ByVal filter As String, ByVal subject As String)
        Dim rowdate As Date
        Dim c As ServiceDebug.debugCriteria = p.newCriteria(subject, filter)
        Dim rows() As DataRow = DTable.Select(filter, "StartDate DESC")
        Dim endDate As Date
        If removalDate = Nothing Then endDate = SVToolMain.AuditEnd Else endDate = removalDate
        Dim Records As Integer = rows.Length

        If Records > 0 Then
            Dim FirstD As Date = rows(0)("StartDate")
            rowdate = FirstD.Date

            For Each row As DataRow In rows

                Dim passAs As String = ""
                Dim ThisD As Date = row("StartDate")
                rowdate = ThisD.Date

                ' The criterion passes if at least one row lies in the window. Rows outside the
                ' window get an empty note.
                If rowdate >= SearchDate And rowdate <= endDate Then
                    c.passed = True
                    passAs = "Passed on this entry"
                End If
                c.addEvent(row("ReadCode"), rowdate, "", row("Source"), passAs)

            Next

        End If


    End Sub
    ''' <summary>
    ''' Takes the newest matching row with no date window.
    ''' </summary>
    Protected Function doDiagAudit(ByVal nodestate As Boolean, ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal filter As String, ByVal subject As String) As result

        Dim rowdate As Date
        Dim rows() As DataRow = DTable.Select(filter, "StartDate DESC")

        Dim Records As Integer = rows.Length

        If Records > 0 Then
            Dim erow As Date = rows(0)("StartDate")
            rowdate = erow.Date
            If nodestate Then SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan, rowdate.ToString("dd/MM/yyyy") & " - " & subject & ": " & rows(0)("ReadCode"), "", "", Drawing.Color.DarkGreen, Nothing)
            Dim result As result
            result.pass = True
            result.ReadCode = rows(0)("ReadCode")
            result.resultDate = rowdate
            ' Assigning to the function name sets the return value, and execution carries on to
            ' End Function.
            doDiagAudit = result
        Else
            ' When nodestate is False, the caller gets the result without any change to the tree.
            If nodestate Then SVToolMain.addNode(nodename, SVToolMain.TreeIcon.management_plan_red, subject & " - not recorded", "Must be recorded at least once" & vbNewLine & "No entry recorded ever", subject, Drawing.Color.Red, Nothing)
            Dim result As result
            result.failReason = "No entry recorded ever. Must be recorded at least once"
            doDiagAudit = result
        End If

    End Function

    ''' <summary>
    ''' Traces the same rule as doDiagAudit: the newest matching row passes, and older rows are
    ''' listed with no note.
    ''' </summary>
    Private Sub DebugDiag(ByVal DTable As DataTable, ByRef p As ServiceDebug.DebugPatient, ByVal filter As String, ByVal subject As String)
        Dim c As ServiceDebug.debugCriteria = p.newCriteria(subject, filter)
        Dim rows() As DataRow = DTable.Select(filter, "StartDate DESC")
        Dim Records As Integer = rows.Length

        If Records > 0 Then
            c.addEvent(rows(0)("ReadCode"), rows(0)("StartDate"), "", rows(0)("Source"), "Passed on this entry")
            c.passed = True

            For x1 As Integer = 1 To Records - 1
                c.addEvent(rows(x1)("ReadCode"), rows(x1)("StartDate"), "", rows(x1)("Source"), "")
            Next
        End If

    End Sub
    ''' <summary>
    ''' RCrows must be sorted by StartDate ascending, as both callers do. The first loop records one
    ''' plan per distinct day and relies on that order for its duplicate check. For each row on or
    ''' after SearchStart, the second loop counts the later distinct days up to six months on,
    ''' capped at SearchEnd. Two or more such days make Pass true. Example: plans on 01/04, 15/06
    ''' and 20/09 give 01/04 a window to 01/10 with 2 linked plans, so it passes.
    ''' </summary>
    Protected Function DoManagementAudit(ByVal RCrows() As DataRow, ByVal SearchStart As Date, ByVal SearchEnd As String) As ManagementResult
        ' The window is stored so that AddNodes, MaxPlans and the management report can reuse it.
        Dim results As New ManagementResult(SearchStart, SearchEnd)

        Dim StartDate As Date

        If RCrows.Length > 0 Then
            ' StartDate holds the previous row's day for the duplicate check.
            StartDate = Nothing

            Dim ThisDate As Date
            For Each row In RCrows
                Dim erowDate As Date = row("StartDate")
                ThisDate = erowDate.Date
                ' Example: two rows on 01/04 and one on 15/06 give two plan entries.
                If Not ThisDate = StartDate Then
                    results.AddPlan(ThisDate, row("ReadCode"), row("Source"))
                End If
                StartDate = ThisDate
            Next

            Dim i As Integer
            ' This loop walks the raw rows, duplicates included, so its indexes refer to RCrows
            ' and not to the plan list.
            For i = 0 To RCrows.GetUpperBound(0)
                Dim erowDate As Date = RCrows(i)("StartDate")
                Dim SDate As Date = erowDate.Date


                ' There is no upper bound here. A plan after SearchEnd gets SearchTo = SearchEnd,
                ' which is earlier than the plan itself, so it always links 0 plans and cannot set
                ' Pass.
                If SDate >= SearchStart Then
                    'first entry (yearly)
                    If results.ReportFrom = -1 Then results.ReportFrom = i

                    Dim X As Integer = i + 1
                    Dim SearchTo As Date
                    ' DateAdd clamps to the month's last day, so 31/08 plus six months gives the
                    ' end of February.
                    If DateAdd(DateInterval.Month, 6, SDate) > SearchEnd Then SearchTo = SearchEnd Else SearchTo = DateAdd(DateInterval.Month, 6, SDate)
                    StartDate = Nothing
                    Dim linkedPlans As Integer = 0

                    'counts the later plans within 6 months of this plan
                    If X <= RCrows.GetUpperBound(0) Then
                        ' Seeding with SDate makes later rows on the same day count as duplicates
                        ' rather than links.
                        StartDate = SDate
                        For Y As Integer = X To RCrows.GetUpperBound(0)
                            Dim erow As Date = RCrows(Y)("StartDate")
                            Dim GDate As Date = erow.Date


                            If Not StartDate = GDate Then
                                StartDate = GDate
                                ' Example: SDate 01/04 with later rows on 01/04, 15/06, 15/06 and
                                ' 20/09 and a SearchTo of 01/10 gives 2 links.
                                If GDate > SDate And GDate <= SearchTo Then linkedPlans += 1
                            End If
                        Next
                    End If


                    ' Same-day duplicate rows reach here with the same date and the same count, so
                    ' overwriting the linked count is harmless.
                    results.SetLinkedPlans(SDate, linkedPlans)
                    If linkedPlans >= 2 Then results.Pass = True
                End If

            Next

        End If


        Return results

    End Function
    ''' <summary>
    ''' Shows AuditTable in the register report, with the practice name, practice code and audit end
    ''' as parameters. Before DoAudit the table has no rows.
    ''' </summary>
    Private Sub reportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRegister.Click, BtnRegister.Click
        Dim screen As New Reports
        Dim Report As New HI_DepressionRegister
        screen.Text = "Depression Register"
        screen.CrystalReportViewer1.ReportSource = Report
        Report.SetDataSource(AuditTable)
        Report.ParameterFields.Item("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        Report.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        Report.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        screen.Show()
    End Sub
    Private Sub reportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFails.Click, BtnFails.Click
        ' Fails stay empty until DoAudit records one, so an unaudited service shows the message.
        If HasFails = True Then SVToolMain.ShowFailsReport("EScro SV - Depression fails report", True, MainDataSet, "{Fails.Service} = 'Depression'") Else MessageBox.Show("There are no Depression fails to report on.")
    End Sub
    ''' <summary>
    ''' Uses the same AuditTable rows as the register report, including the Payment and Pass columns
    ''' DoAudit wrote.
    ''' </summary>
    Private Sub reportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPayment.Click, BtnPayment.Click
        Dim screen As New Reports
        Dim Report As New HI_DepressionPayment
        screen.Text = "Depression - Payment Report"
        screen.CrystalReportViewer1.ReportSource = Report
        Report.SetDataSource(AuditTable)

        Report.ParameterFields.Item("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        Report.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        Report.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        screen.Show()
    End Sub

    ''' <summary>
    ''' Reads the shared management table, which holds the rows written since the last constructor
    ''' call cleared it.
    ''' </summary>
    Private Sub reportManagement(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuManagement.Click, btnManagement.Click
        Dim screen As New Reports
        Dim manreport As New hi_Depression_Management
        screen.Text = "EScro SV Tool - Depression Management Plans"

        screen.CrystalReportViewer1.ReportSource = manreport
        manreport.SetDataSource(_ManagementTable)

        manreport.ParameterFields.Item("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        manreport.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        manreport.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        screen.Show()

    End Sub


    ''' <summary>
    ''' Does nothing until DoAudit has finished. The error groups are shown only while the errors
    ''' menu is checked.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then

            ' Creates list of nodes
            Tab.clearTree()
            ' The radio buttons allow only one to be checked, so exactly one grouping runs.
            If radioBtnByPass.Checked Then GroupByPass()
            If radioBtnFullList.Checked Then GroupByAtoZ()
            If radioBtnByDiag.Checked Then GroupbyDiag()
            ' Tree Excluded

            If TreeExcluded.Nodes.Count > 0 Then TreeExcluded.Collapse() : Tab.addNode(TreeExcluded)
            'tree error

            If errorMenu.Checked Then
                If TriggerErrors.Nodes.Count > 0 Then TriggerErrors.Collapse() : Tab.addNode(TriggerErrors)
                If UnhandledErrors.Nodes.Count > 0 Then UnhandledErrors.Collapse() : Tab.addNode(UnhandledErrors)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits included, enabled patients by Active and then by Pass, ordered by surname, forename
    ''' and date of birth. The parent labels carry the counts.
    ''' </summary>
    Private Sub GroupByPass()
        Dim activeNode As New Windows.Forms.TreeNode("Active patients")
        ' The tooltip counts come from counts, not from the rows found below.
        activeNode.Tag = TreeInfo.ToolTipOnly("Passed: " & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")).ToString & vbNewLine & "Failed: " & (counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString, "")
        Dim failednode As TreeNode
        Dim activePassedNode As TreeNode = New TreeNode("Passed (" & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")).ToString & ")")
        activePassedNode.ImageIndex = SVToolMain.TreeIcon.management_plan
        activePassedNode.SelectedImageIndex = SVToolMain.TreeIcon.management_plan
        failednode = New TreeNode("Failed (" & (counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString & ")")
        failednode.ImageIndex = SVToolMain.TreeIcon.management_plan_red
        failednode.SelectedImageIndex = SVToolMain.TreeIcon.management_plan_red

        Dim inactiveNode As New TreeNode("Inactive patients")
        inactiveNode.Tag = TreeInfo.ToolTipOnly("For a patient to be valid for a claim they must either have completed the" & vbNewLine & "enhanced service this financial year or have their treatment extended" & vbNewLine & "Passed: " & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower")).ToString & vbNewLine & "Failed: " & (counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString, "Inactive Patients")
        Dim passednodeInactive As TreeNode
        passednodeInactive = New TreeNode("Passed (" & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower")).ToString & ")")
        passednodeInactive.ImageIndex = SVToolMain.TreeIcon.management_plan
        passednodeInactive.SelectedImageIndex = SVToolMain.TreeIcon.management_plan
        Dim failednodeInactive As TreeNode = New TreeNode("Failed (" & (counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString & ")")
        failednodeInactive.ImageIndex = SVToolMain.TreeIcon.management_plan_red
        failednodeInactive.SelectedImageIndex = SVToolMain.TreeIcon.management_plan_red


        ' Both filters matter: excluded rows and rows that threw have no NodeID to look up.
        Dim includedRows() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each aDatarow As DataRow In includedRows
            Dim pointer As TreeNode = nodes.getNode(aDatarow("NodeID"))
            pointer.Collapse()
            If aDatarow("Active") = True Then
                If aDatarow("Pass") = True Then activePassedNode.Nodes.Add(pointer) Else failednode.Nodes.Add(pointer)
            Else
                If aDatarow("Pass") = True Then passednodeInactive.Nodes.Add(pointer) Else failednodeInactive.Nodes.Add(pointer)
            End If
        Next

        ' Empty subgroups and empty parents are left off the tree.
        If activePassedNode.Nodes.Count > 0 Then activeNode.Nodes.Add(activePassedNode)
        If failednode.Nodes.Count > 0 Then activeNode.Nodes.Add(failednode)
        If activeNode.Nodes.Count > 0 Then activeNode.Expand() : Tab.addNode(activeNode)

        If passednodeInactive.Nodes.Count > 0 Then inactiveNode.Nodes.Add(passednodeInactive)
        If failednodeInactive.Nodes.Count > 0 Then inactiveNode.Nodes.Add(failednodeInactive)
        If inactiveNode.Nodes.Count > 0 Then inactiveNode.Expand() : Tab.addNode(inactiveNode)
    End Sub

    ''' <summary>
    ''' Builds one flat list for each activity state, ordered by surname, forename and date of
    ''' birth.
    ''' </summary>
    Private Sub GroupByAtoZ()
        Dim activenode As New TreeNode("Active Patients (" & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower") + counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString & ")")
        activenode.Tag = TreeInfo.ToolTipOnly("Passed: " & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")).ToString & vbNewLine & "Failed: " & (counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString, "")
        Dim inactivenode As New TreeNode("Inactive Patients (" & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower") + counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString & ")")
        inactivenode.Tag = TreeInfo.ToolTipOnly("Passed: " & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower")).ToString & vbNewLine & "Failed: " & (counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString, "")


        Dim includedRows() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each aDatarow As DataRow In includedRows
            Dim pointer As TreeNode = nodes.getNode(aDatarow("NodeID"))
            pointer.Collapse()
            If aDatarow("Active") = True Then activenode.Nodes.Add(pointer) Else inactivenode.Nodes.Add(pointer)
        Next

        If activenode.Nodes.Count > 0 Then Tab.addNode(activenode)
        ' This tooltip replaces the count tooltip set above, so the inactive parent shows only the
        ' claim rule.
        inactivenode.Tag = TreeInfo.ToolTipOnly("For a patient to be valid for a claim they must either have completed the" & vbNewLine & "enhanced service this financial year or have their treatment extended", "Inactive Patients")
        If inactivenode.Nodes.Count > 0 Then Tab.addNode(inactivenode)


    End Sub

    ''' <summary>
    ''' DiagSort must match the strings set in DoAudit. Any other value goes under Not recorded.
    ''' </summary>
    Private Sub GroupbyDiag()
        ' Each band has separate active and inactive nodes, because the same label has to appear
        ' under two different parents.
        Dim mildnode As New TreeNode("Mild")
        Dim mildnodeinactive As New TreeNode("Mild")
        Dim moderatenode As New TreeNode("Moderate")
        Dim moderatenodeinactive As New TreeNode("Moderate")
        Dim severenode As New TreeNode("Severe")
        Dim severenodeinactive As New TreeNode("Severe")
        Dim BiPolarnode As New TreeNode("Bi-polar")
        Dim BiPolarnodeinactive As New TreeNode("Bi-polar")
        Dim unknownnode As New TreeNode("Not recorded")
        Dim unknownnodeinactive As New TreeNode("Not recorded")
        Dim targetNode As TreeNode

        Dim includedRows() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each aDatarow As DataRow In includedRows


            Dim pointer As TreeNode = nodes.getNode(aDatarow("NodeID"))
            pointer.Collapse()
            Dim thisvalue As Object = aDatarow("DiagSort")
            If thisvalue = "Mild" Then
                If aDatarow("Active") = True Then
                    targetNode = mildnode
                Else
                    targetNode = mildnodeinactive
                End If
            ElseIf thisvalue = "Moderate" Then
                If aDatarow("Active") = True Then
                    targetNode = moderatenode
                Else
                    targetNode = moderatenodeinactive
                End If
            ElseIf thisvalue = "Severe" Then
                If aDatarow("Active") = True Then
                    targetNode = severenode
                Else
                    targetNode = severenodeinactive
                End If
            ElseIf thisvalue = "Bi-polar" Then
                If aDatarow("Active") = True Then
                    targetNode = BiPolarnode
                Else
                    targetNode = BiPolarnodeinactive
                End If
            Else
                If aDatarow("Active") = True Then
                    targetNode = unknownnode
                Else
                    targetNode = unknownnodeinactive
                End If
            End If

            targetNode.Nodes.Add(pointer)

        Next

        ' Bands are added in a fixed order, from Mild to Not recorded, and only when they hold
        ' patients.
        Dim activenode As New TreeNode("Active")
        If mildnode.Nodes.Count > 0 Then activenode.Nodes.Add(mildnode)
        If moderatenode.Nodes.Count > 0 Then activenode.Nodes.Add(moderatenode)
        If severenode.Nodes.Count > 0 Then activenode.Nodes.Add(severenode)
        If BiPolarnode.Nodes.Count > 0 Then activenode.Nodes.Add(BiPolarnode)
        If unknownnode.Nodes.Count > 0 Then activenode.Nodes.Add(unknownnode)
        If activenode.Nodes.Count > 0 Then activenode.Expand() : Tab.addNode(activenode)

        Dim inactivenode As New TreeNode("Inactive")
        If mildnodeinactive.Nodes.Count > 0 Then inactivenode.Nodes.Add(mildnodeinactive)
        If moderatenodeinactive.Nodes.Count > 0 Then inactivenode.Nodes.Add(moderatenodeinactive)
        If severenodeinactive.Nodes.Count > 0 Then inactivenode.Nodes.Add(severenodeinactive)
        If BiPolarnodeinactive.Nodes.Count > 0 Then inactivenode.Nodes.Add(BiPolarnodeinactive)
        If unknownnodeinactive.Nodes.Count > 0 Then inactivenode.Nodes.Add(unknownnodeinactive)
        If inactivenode.Nodes.Count > 0 Then inactivenode.Expand() : Tab.addNode(inactivenode)

    End Sub

    ''' <summary>
    ''' Both the old and the new button raise CheckedChanged, so the Checked test rebuilds the tree
    ''' only once per switch.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked = True Then createNodes()
    End Sub

    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then createNodes()
    End Sub
    Private Sub radioBtnByDiag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByDiag.CheckedChanged
        If radioBtnByDiag.Checked = True Then createNodes()
    End Sub
    ''' <summary>
    ''' Returns the first run of digits. For example "14/27" gives 14, "12" gives 12, and "" or text
    ''' without digits gives -1. A numeric string like "2.5" is rounded by CInt, giving 2.
    ''' </summary>
    Private Function GetScore(ByVal Extension As String) As Integer
        ' IsNumeric accepts whole strings that VB can read as a number, and CInt converts those
        ' directly.
        If IsNumeric(Extension) Then
            Return CInt(Extension)
        Else
            Dim retVal As String = ""
            Dim resumed As Boolean = False
            For Each seperate As Char In Extension
                ' Digits start or extend the run, and the first non-digit after a digit ends it.
                ' Example: "PHQ 9 = 14" gives 9, not 14.
                If IsNumeric(seperate) Then
                    retVal += seperate
                    resumed = True
                ElseIf resumed Then
                    Exit For
                End If
            Next
            If retVal = "" Then
                Return -1
            Else
                Return CInt(retVal)
            End If


        End If


    End Function
    ''' <summary>
    ''' The wording depends on region. In Mid, Lower means guided self help; in North from the
    ''' 2010/04/01 audit end, Lower means an antidepressant prescription.
    ''' </summary>
    Public ReadOnly Property Summary()
        Get
            ' The North wording applies only from the 2010/04/01 audit end. Earlier North audits
            ' use the general text, which adds both levels together.
            If SVToolMain.CHP = "North" And SVToolMain.AuditEnd >= CDate("2010/04/01") Then
                Return "Depression" & vbNewLine & vbNewLine & "Number of active patient claims: " & counts.GetCount("Active Passed Higher") & vbNewLine & "Number of passing Active patients with an antidepressant prescription: " & counts.GetCount("Active Passed Lower") & vbNewLine & "Number of failing active patients: " & counts.GetCount("Active Failed Higher") & vbNewLine & "Number of failing active patients with an antidepressant prescription: " & counts.GetCount("Active Failed Lower") & vbNewLine & "Number of inactive patients which would generate claims if active: " & counts.GetCount("Inactive Passed Higher") & vbNewLine & "Number of passing inactive patients with an antidepressant prescription: " & counts.GetCount("Inactive Passed Lower") & vbNewLine & "Number of failing inactive patients: " & counts.GetCount("Inactive Failed Higher") & vbNewLine & "Number of failing inactive patients with an antidepressant prescription: " & counts.GetCount("Inactive Failed Lower") & vbNewLine & "Total Number of patients on the depression register at the end of " & SVToolMain.AuditEnd.ToString("d MMM yyyy") & ": " & counts.GetCount("OnRegister")
            ElseIf SVToolMain.CHP = "Mid" Then
                Return "Depression" & vbNewLine & vbNewLine & "Number of active patient claims (higher): " & counts.GetCount("Active Passed Higher") & vbNewLine & "Number of active patients claims (lower - referred to guided self help): " & counts.GetCount("Active Passed Lower") & vbNewLine & "Number of failing active patients (higher): " & counts.GetCount("Active Failed Higher") & vbNewLine & "Number of failing active patients (lower - referred to guided self help): " & counts.GetCount("Active Failed Lower") & vbNewLine & "Number of inactive patients which would generate claims if active (higher): " & counts.GetCount("Inactive Passed Higher") & vbNewLine & "Number of inactive patients which would generate claims if active (lower - referred to guided self help): " & counts.GetCount("Inactive Passed Lower") & vbNewLine & "Number of failing inactive patients (higher): " & counts.GetCount("Inactive Failed Higher") & vbNewLine & "Number of failing inactive patients (lower - referred to guided self help): " & counts.GetCount("Inactive Failed Lower") & vbNewLine & "Total Number of patients on the depression register at the end of " & SVToolMain.AuditEnd.ToString("d MMM yyyy") & ": " & counts.GetCount("OnRegister")

            Else
                ' Regions without a split report the higher and lower counts as one combined
                ' figure.
                Return "Depression" & vbNewLine & vbNewLine & "Number of Active patient claims: " & (counts.GetCount("Active Passed Higher") + counts.GetCount("Active Passed Lower")).ToString & vbNewLine & "Number of Active patients failing: " & (counts.GetCount("Active Failed Higher") + counts.GetCount("Active Failed Lower")).ToString & vbNewLine & "Number of Inactive patients which would generate claims if active: " & (counts.GetCount("Inactive Passed Higher") + counts.GetCount("Inactive Passed Lower")).ToString & vbNewLine & "Number of Inactive patients who are failing: " & (counts.GetCount("Inactive Failed Higher") + counts.GetCount("Inactive Failed Lower")).ToString & vbNewLine & "Total Number of patients on the depression register at the end of " & SVToolMain.AuditEnd.ToString("d MMM yyyy") & ": " & counts.GetCount("OnRegister")
            End If

        End Get
    End Property

End Class
