' Audits patients whose records carry a COPD trigger read code, checking for a pulmonary rehab
' read code dated between SVToolMain.startOfYear and SVToolMain.AuditEnd, and values the result at
' a fixed Payment per passing patient. The constructor registers the trigger, rehab and rehab
' exclusion codes and builds the tab's grouping and report buttons. DoAudit, run on a
' BackgroundWorker, fills AuditTable with trigger rows, builds one tree node per row and writes
' Diagnosis, Rehab, Pass, Included and NodeID back onto that row. createNodes and ToggleErrors do
' nothing until DoAudit has set auditstate, and they rebuild the visible tree from the stored
' nodes through the NodeID column. The report handlers and DebugPatient read the same AuditTable
' and read code lists, so their output depends on an audit having run.
Imports EScroSVNew
Public Class hi_COPD
    ''' <summary>
    ''' Collects the root nodes of patients excluded from the service, either by the trigger flagged
    ''' 1 or by a rehab exclusion code; createNodes shows it as its own group whenever it has
    ''' children.
    ''' </summary>
    Private TreeExclude As New TreeNode
    ''' <summary>
    ''' Holds error nodes passed to FillPatients during DoAudit; it is shown only while the error
    ''' menu item is checked.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Receives one node per AuditTable row whose processing threw inside DoAudit.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    Protected readcodes As New readCodeList
    Private output As New outputDisplay
    Private Const ServiceName As String = "COPD"
    Private Const ServiceCode As String = ""
    Private Const Payment As Decimal = 80
    ''' <summary>
    ''' Set by DoAudit whenever a patient is recorded as a rehab fail; ReportFails checks it before
    ''' opening the fails report.
    ''' </summary>
    Private HasFails As Boolean = False
    Private Tab As ServiceTab
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable
    Private errorMenu As ToolStripMenuItem
    ''' <summary>
    ''' Named tallies filled during DoAudit; the summary, the money lines, the group headings and
    ''' the Claims and Fails properties all read from it.
    ''' </summary>
    Protected counts As New CountObject("Pass", "Fail", "COPD patients", "pass rehab", "pass follow", "fail follow")
    ''' <summary>
    ''' Stores each patient's root node under the ID that DoAudit writes to the row's NodeID column,
    ''' so the grouping methods can fetch the same nodes again without re-auditing.
    ''' </summary>
    Private nodes As New ServiceNodes
    ''' <summary>
    ''' Stays False until DoAudit finishes, including when no patients were found, and gates
    ''' createNodes and ToggleErrors.
    ''' </summary>
    Private auditstate As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared only when FillPatients returns at least one row.
    ''' </summary>
    Private a_nopatients As Boolean = True
    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents BtnRegister As New Button
    Private WithEvents BtnPayment As New Button
    Private WithEvents BtnFails As New Button
    Private WithEvents MenuPayment As New ToolStripMenuItem("Payment")
    Private WithEvents MenuFails As New ToolStripMenuItem("Fails")
    Private WithEvents MenuRegister As New ToolStripMenuItem("Register")
    ''' <summary>
    ''' The same three handlers run whether a report is opened from this menu or from the tab
    ''' buttons, because each handler lists both the button and the menu item.
    ''' </summary>
    Private MenuReports As New ToolStripMenuItem(ServiceName, Nothing, New ToolStripItem() {MenuPayment, MenuFails, MenuRegister})
    Public Sub New(ByRef source As DataSet, ByRef audit As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' DataTable.Clone copies only the schema, so the audit rows are this instance's own,
        ' filled later by FillPatients.
        AuditTable = audit.Clone
        Tab = New ServiceTab(ServiceName, treeImages)
        errorMenu = errors
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Read Codes
        readcodes.AddTrigger("Mild COPD", 1, "H36..")
        readcodes.AddTrigger("COPD NOS", 2, "H3z..")
        readcodes.AddTrigger("Moderate COPD", 3, "H37..")
        readcodes.AddTrigger("Severe COPD", 4, "H38..")
        readcodes.AddTrigger("Chronic obstructive pulmonary disease", 5, "H3...")
        ' One trigger entry can carry many read codes; they all share this description and flag.
        readcodes.AddTrigger("Chronic bronchitis", 5, "H31..", "H310.", "H3100", "H310z", "H311%", "H312.", "H3120", "H3121", "H3123", "H312z", "H313.", "H31y.", "H31y1", "H31yz", "H31z.")
        readcodes.AddTrigger("Emphysema", 5, "H32%")
        readcodes.AddTrigger("Other specified chronic obstructive airways disease", 5, "H3y..")
        readcodes.AddTrigger("COPD with acute lower respiratory infection", 5, "H3y0.")
        readcodes.AddTrigger("COPD with acute exacerbation, unspecified", 5, "H3y1.")
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        'Pulmonary rehab codes
        readcodes.Add("rehab", "Referral to pulmonary rehab", 0, "8H7u.")
        readcodes.Add("rehab", "Pulmonary rehab commenced", 1, "8FA1.")
        readcodes.Add("rehab", "Pulmonary rehab completed", 2, "8FA2.")
        'Exclusions
        readcodes.Add("rehab exclusion", "Pulmonary rehab declined/not suitable", 0, "8IA9.")
        radioBtnByPass.Text = "Pass/Fail"
        ' Pass/Fail grouping is the default view; createNodes checks which radio button is on.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"
        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList)
        BtnPayment.Text = "Payment"
        BtnFails.Text = "Fails"
        BtnRegister.Text = "Register"
        Tab.AddReportButtons(BtnPayment, BtnFails, BtnRegister)
        TreeExclude.Text = "Not included in enhanced service"
        TreeExclude.Tag = TreeInfo.ToolTipOnly("Patients included in this list either have a Mild COPD diagnosis, declined or were not suitable for pulmonary rehabilitation.", "Not included in enhanced service")
    End Sub
    Public Function getTab() As TabPage
        Return Tab.GetTab
    End Function
    Public Sub renderOutput()
        output.render(Tab)
    End Sub
    Public ReadOnly Property Triggers() As String()
        Get
            Return readcodes.GetTriggers(0)
        End Get
    End Property
    Public ReadOnly Property CriteraReadCodes() As String()
        Get
            Return readcodes.GetReadCodes()
        End Get
    End Property
    Public ReadOnly Property AuditCompleted As Boolean
        Get
            Return auditstate
        End Get
    End Property
    Public ReadOnly Property NoPatients As Boolean
        Get
            Return a_nopatients
        End Get
    End Property
    Public ReadOnly Property Claims() As Integer
        Get
            Return counts.GetCount("Pass")
        End Get
    End Property
    Public ReadOnly Property Fails() As Integer
        Get
            Return counts.GetCount("Fail")
        End Get
    End Property
    ''' <summary>
    ''' The Contains check means repeated calls still leave one COPD entry in the reports menu.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(MenuReports) Then
            reportsMenu.DropDownItems.Add(MenuReports)
        End If
    End Sub
    ''' <summary>
    ''' Adds the error groups to the tab when state is True and removes them when it is False,
    ''' touching only groups that have children and only after an audit has completed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If auditstate = True Then
            If state Then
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
        End If
    End Sub
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        ' Fills AuditTable with the patients matched by the trigger codes' filter; rows it cannot
        ' process go under TriggerErrors.
        SVToolMain.FillPatients(AuditTable, readcodes.GetTriggerWhere, mainDataset, worker, False, TriggerErrors, "", False)
        Dim claims As Decimal = 0
        Dim budget As Decimal = 0
        budget = SVToolMain.ServiceControls.getBudget(ServiceName)
        ' With no rows, only the progress reset and the skip message run, and a_nopatients stays
        ' True.
        If AuditTable.Rows.Count > 0 Then
            a_nopatients = False
            ' Spreads 100 progress points over the rows: with 8 rows each row adds 12.5, and CInt
            ' reports 12, 25, 38, 50 and so on, rounding halves to even.
            Dim increment As New Decimal(100 / AuditTable.Rows.Count)
            Dim total As Decimal = 0
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("COPD: Starting Audit")
            ' Every step for a row sits inside Try, so one bad row is logged and disabled while
            ' the loop goes on to the next.
            For Each row As DataRow In AuditTable.Rows()
                Try
                    'Local variables
                    Dim passed As Boolean 'Final decision
                    Dim included As Boolean = True 'Is patient in enh service
                    Dim m_name As String
                    Dim m_Forename As String
                    Dim m_dob As Date
                    Dim m_chi As String = ""
                    Dim m_patientkey As String
                    Dim triggerDate As Date
                    Dim code As String
                    m_name = StrConv(row("Surname"), VbStrConv.ProperCase) 'Fill my surname
                    m_Forename = StrConv(row("Forename"), VbStrConv.ProperCase) 'Fill forename
                    m_dob = row("DateOfBirth") 'Fill date of birth
                    ' A null CHI leaves m_chi empty; the other fields are read directly, so a null
                    ' in them throws and is handled by the Catch below.
                    If IsDBNull(row("CHINumber")) = False Then 'Test if CHInumber is null
                        m_chi = row("CHINumber") 'fill chi number
                    End If
                    triggerDate = row("StartDate")
                    code = row("Readcode")
                    m_patientkey = row("PatientKey") 'Fill patientkey
                    'Helps visualise problems in long running audits
                    SVToolMain.SetStatusText(ServiceName & ": Auditing " & m_name & ", " & m_Forename)
                    'Set up main node
                    Dim root As New TreeNode()
                    root.ForeColor = Color.BlueViolet
                    Dim mainnodeinfo As New TreeInfo(m_name, m_Forename, m_dob, m_chi, m_patientkey, ServiceName)
                    mainnodeinfo.IsMainNode = True
                    mainnodeinfo.AllowDebug = True
                    root.Tag = mainnodeinfo
                    root.Text = mainnodeinfo.NodeText(triggerDate, "")
                    'Create temp table for patients readcodes

                    Dim table As DataTable = mainDataset.Tables("ReadCodes").Clone
                    Dim r_rows() As DataRow = mainDataset.Tables("ReadCodes").Select("patientkey = '" & m_patientkey & "'")
                    Dim j As Integer
                    For j = 0 To r_rows.GetUpperBound(0)
                        table.ImportRow(r_rows(j))
                    Next
                    counts.Incriment("COPD patients")
                    'for debugging and patient information track which criteria were triggered.
                    row("Diagnosis") = readcodes.GetTriggerDesc(code)
                    SVToolMain.addNode(root, SVToolMain.TreeIcon.Diagnosis, readcodes.GetTriggerDesc(code), "Read code: " & code, "", Color.Gray, Nothing)
                    Dim found As Boolean = False
                    Dim c_Date As Date = Nothing
                    Dim c_pass As String = ""
                    'check exclusions
                    If readcodes.GetTriggerFlag(code) = 1 Then
                        included = False
                    Else
                        ' Every exclusion code on or after the fixed cutoff date adds its own tree
                        ' line, and any one of them excludes the patient.
                        Dim e_rows() As DataRow = table.Select(readcodes.GetWhere("rehab exclusion"), "StartDate DESC")
                        For Each r_row As DataRow In e_rows
                            Dim datein As Date = r_row("Startdate")
                            Dim date_received As Date = datein.Date
                            If date_received >= New Date(2008, 4, 1) Then
                                SVToolMain.addNode(root, SVToolMain.TreeIcon.Exclusion, date_received.ToString("dd/MM/yyyy") & " - " & "Pulmonary rehab declined/not suitable", "", "", Color.DarkGray, Nothing)
                                included = False
                            End If
                        Next
                    End If

                    If included Then
                        SVToolMain.addNode(root, SVToolMain.TreeIcon.Header, "Payment Criteria", "", "", Color.Blue, Nothing)
                        ' Ascending date order, with read code as the tiebreak, puts identical
                        ' date-and-code entries next to each other, so comparing with the previous
                        ' row's key is enough to skip duplicates; c_Date ends as the latest
                        ' passing date.
                        Dim rows() As DataRow = table.Select(ReadCodes.GetWhere("rehab"), "StartDate ASC, ReadCode")
                        If rows.Length > 0 Then
                            For Each r_row As DataRow In rows
                                Dim datein As Date = r_row("StartDate")
                                Dim date_received As Date = datein.Date
                                ' Duplicate key of date plus code, e.g. two 8FA1. entries on the
                                ' same day give the same string, and the second is not shown
                                ' again.
                                Dim code_n As String = (date_received.ToString("yyyy-dd-MM") & r_row("Readcode"))
                                ' The key comparison uses the previous row's key, so only
                                ' back-to-back repeats are skipped; any in-range entry from
                                ' referral, commenced or completed counts as a pass.
                                If date_received >= SVToolMain.startOfYear And (date_received <= SVToolMain.AuditEnd And code_n <> c_pass) Then
                                    SVToolMain.addNode(root, SVToolMain.TreeIcon.PositivePass, date_received.ToString("dd/MM/yyyy") & " - " & ReadCodes.GetDescription(r_row("ReadCode")), "Read code: " & r_row("ReadCode"), "Pulmonary Rehab", Color.DarkGreen, Nothing)
                                    found = True
                                    c_Date = date_received
                                End If
                                ' Updated for every row, in range or not, so the duplicate test
                                ' always looks at the row just before.
                                c_pass = code_n
                            Next
                            If found Then
                                counts.Incriment("Pass rehab")
                            Else
                                SVToolMain.addNode(root, SVToolMain.TreeIcon.PositiveFail, "Pulmonary rehab - not recorded", "Pulmonary rehab must be recorded in the current financial year", "Pulmonary rehab", Color.Red, Nothing)
                                ' Adds a fail record for this service to the main data set, which
                                ' ReportFails later filters by service name.
                                SVToolMain.addToFails(mainDataSet, servicename, "Pulmonary rehab", "Must be recorded in the current financial year", row)
                                HasFails = True
                            End If
                        Else
                            'No pulmonary rehab recorded so flag as fail
                            SVToolMain.addNode(root, SVToolMain.TreeIcon.PositiveFail, "Pulmonary rehab - not recorded", "Pulmonary rehab must be recorded in the current financial year", "Pulmonary rehab", Color.Red, Nothing)
                            SVToolMain.addToFails(mainDataSet, servicename, "Pulmonary rehab", "Must be recorded in the current financial year", row)
                            HasFails = True
                        End If
                        If found Then
                            row("Rehab") = "Pass"
                        Else
                            row("Rehab") = "Fail"
                        End If
                        ' Only the rehab criterion decides the pass, so the Rehab and Pass columns
                        ' always agree for included patients.
                        passed = found
                        If passed Then
                            counts.Incriment("pass")
                            row("Pass") = True
                        Else
                            counts.Incriment("fail")
                            ' Failing patients get the option to force a claim from their node.
                            mainnodeinfo.AllowForceClaim = True
                            row("Pass") = False
                        End If
                    Else
                        'patient not suitable (not registered on an enhanced service)
                        root.ForeColor = Color.DarkGray
                        TreeExclude.Nodes.Add(root)
                    End If
                    ' Included and NodeID are written for every row that got this far, and the
                    ' grouping methods rely on both.
                    row("Included") = included
                    row("NodeID") = nodes.addNode(root)
                Catch ex As Exception
                    ' Fallback text used when a field is null or not a valid date, so the error
                    ' node can still identify the patient.
                    Dim sur_name As String = "<invalid surname>"
                    Dim forename As String = "<invalid forename>"
                    Dim dob As String = "<invalid date of birth>"
                    Dim chi As String = "<invalid CHInumber>"
                    If IsDBNull(row("Surname")) = False Then
                        sur_name = row("Surname")
                    End If
                    If IsDBNull(row("Forename")) = False Then
                        forename = row("Forename")
                    End If
                    If IsDBNull(row("DateOfBirth")) = False Then
                        If IsDate(row("DateOfBirth")) = True Then
                            Dim dateIn As Date = row("DateOfBirth")
                            dob = dateIn.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If IsDBNull(row("CHINumber")) = False Then
                        chi = row("CHINumber")
                    End If
                    Dim node As New TreeNode()
                    node.Text = sur_name & "; " & forename & "; DOB: " & dob & "; CHI: " & chi
                    node.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(node)
                    ' Disabled rows drop out of the "Enabled = True" selections in GroupByPass and
                    ' GroupByAtoZ.
                    row("Enabled") = False
                End Try
                total += increment
                worker.ReportProgress(CInt(total))
            Next
            ' Only included patients are counted: e.g. 15 passes and 4 fails give 19 in the
            ' service, while the register total also holds excluded patients.
            Dim fullcount As Integer = counts.GetCount("pass") + counts.GetCount("Fail")
            output.AddSummary("Number of patients included in the enhanced service", fullcount)
            output.AddSummary("Number of patients who meet the payment criteria", counts.GetCount("Pass"))
            output.AddSummary("Number of patients who do not meet the payment criteria", counts.GetCount("Fail"), True)
            output.AddSummary("Total patients on the COPD register", counts.GetCount("COPD Patients"))
            ' Income is the fixed rate times the passes: 80 × 15 = 1200, and the unearned line for
            ' 4 fails is 80 × 4 = 320.
            claims = Payment * counts.GetCount("Pass")
            output.AddMoney("Total income available for this year", claims)
            output.AddMoney("Possible additional unearned income if failing patients pass", Payment * counts.GetCount("Fail"), True)

            ' A zero budget adds no annual budget section to the summary.
            If budget <> 0 Then
                output.AddAnnualBudget(claims, budget)
            End If
            worker.ReportProgress(100)
            SVToolMain.SetStatusText(ServiceName & ": Audit complete!")
        Else
            worker.ReportProgress(0)
            SVToolMain.SetStatusText(ServiceName & ": skipped - no patients found")

        End If
        ' Set even when no patients were found, so createNodes and ToggleErrors then run and find
        ' empty groups.
        auditstate = True

        ' The return value is the number of passing patients, the same figure the Claims property
        ' gives.
        Return counts.GetCount("Pass")
    End Function
    ''' <summary>
    ''' Re-runs the rehab check for one patient and writes each event with its verdict into
    ''' debugTable, without changing the audit results.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String, ByVal debugTable As DataTable)
        Dim d_Time As DateTime = Now
        Dim d_service As New ServiceDebug(ServiceName)
        ' A patient may have several audit rows; each is re-checked against the same copied read
        ' code history.
        Dim d_rows() As DataRow = auditTable.Select("PatientKey = '" & patientKey & "'", "")
        If d_rows.Length > 0 Then
            For Each row As DataRow In d_rows
                Dim d_startDate As Date = row("StartDate")
                Dim c_date As Date = d_startDate.Date
                Dim code As String = row("Readcode")
                Dim table As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim r_rows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                For Each r_row As DataRow In r_rows
                    table.ImportRow(r_row)
                Next
                Dim d_pat As ServiceDebug.DebugPatient = d_service.addPatient(patientKey, c_date, code)
                ' Unlike DoAudit this walks newest first, so any entry older than the year that
                ' comes after a passing entry gets a blank verdict instead of "Failing entry".
                Dim rows() As DataRow = table.Select(ReadCodes.GetWhere("rehab"), "StartDate DESC, ReadCode")
                Dim d_passed As Boolean = False
                Dim d_found As Boolean = False
                Dim p_Date As Date = Nothing
                Dim c_pass As String = ""
                Dim d_crit As ServiceDebug.debugCriteria = d_pat.newCriteria("Pulmonary rehab", ReadCodes.GetWhere("rehab"))
                If rows.Length > 0 Then
                    For Each r_row As DataRow In rows
                        Dim datein As Date = r_row("StartDate")
                        Dim date_received As Date = datein.Date
                        Dim code_n As String = (date_received.ToString("yyyy-dd-MM") & r_row("Readcode"))
                        Dim d_pass As String = ""
                        ' Only a repeat of the row just before counts as a duplicate, matching the
                        ' key test in DoAudit.
                        If code_n = c_pass Then
                            d_pass = "duplicate entry"
                        Else
                            ' Entries after AuditEnd match neither test and are listed with an
                            ' empty verdict.
                            If date_received >= SVToolMain.startOfYear And date_received <= SVToolMain.AuditEnd Then
                                d_pass = "Passing entry"
                                d_passed = True
                                p_Date = date_received
                            End If
                            If date_received < SVToolMain.startOfYear Then
                                If Not d_passed Then
                                    d_pass = "Failing entry"
                                End If
                            End If
                        End If
                        d_crit.addEvent(r_row("Readcode"), date_received, "", r_row("Source"), d_pass)
                        c_pass = code_n
                    Next
                    ' The criterion passes when any non-duplicate entry fell in the audit year,
                    ' the same rule DoAudit uses.
                    If d_passed Then
                        d_crit.passed = True
                    End If
                End If
            Next
            d_service.fillTable(patientKey, debugTable, False)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the tab tree for the selected grouping, then adds the exclusion group and, when the
    ''' error menu is checked, the non-empty error groups.
    ''' </summary>
    Public Sub createNodes()
        If auditstate = True Then
            If radioBtnByPass.Checked Then GroupByPass()
            If radioBtnFullList.Checked Then GroupByAtoZ()
            If TreeExclude.Nodes.Count > 0 Then
                TreeExclude.Collapse()
                Tab.addNode(TreeExclude)
            End If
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
    Private Sub GroupByPass()
        Tab.clearTree()
        ' Headings show the counts from the audit, e.g. "Passed (15)", rather than the number of
        ' child nodes added below.
        Dim claims As New TreeNode("Passed (" & counts.GetCount("pass").ToString & ")")
        claims.ImageIndex = SVToolMain.TreeIcon.PositivePass
        claims.SelectedImageIndex = SVToolMain.TreeIcon.PositivePass
        Dim fails As New TreeNode("Failed (" & counts.GetCount("Fail").ToString & ")")
        fails.ImageIndex = SVToolMain.TreeIcon.positiveFail
        fails.SelectedImageIndex = SVToolMain.TreeIcon.PositiveFail

        ' Sorting by surname, forename and date of birth gives alphabetical order inside each
        ' group; rows disabled by an exception are left out.
        Dim rows() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")

        For Each row As DataRow In rows
            Dim reg_Nodes As TreeNode = nodes.getNode(row("NodeID"))
            reg_Nodes.Collapse()
            reg_Nodes.ImageIndex = SVToolMain.TreeIcon.NotSelected
            ' Excluded rows are skipped here because their nodes already sit under TreeExclude.
            If row("Included") Then
                If row("Pass") Then
                    claims.Nodes.Add(reg_Nodes)
                Else
                    fails.Nodes.Add(reg_Nodes)
                End If
            End If
        Next
        If claims.Nodes.Count > 0 Then Tab.addNode(claims)
        If fails.Nodes.Count > 0 Then Tab.addNode(fails)

    End Sub
    ''' <summary>
    ''' Puts all included patients in one expanded group, marking each node with a pass or fail icon
    ''' instead of splitting them into two groups.
    ''' </summary>
    Private Sub GroupByAtoZ()
        Tab.clearTree()

        Dim reg_SV As New TreeNode("Enhanced Service (" & (counts.GetCount("pass") + counts.GetCount("fail")).ToString & ")")
        reg_SV.ToolTipText = "Passed: " & counts.GetCount("pass").ToString & vbCrLf & "Failed: " & counts.GetCount("fail").ToString
        Dim rows() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
        For Each row As DataRow In rows
            Dim reg_Nodes As TreeNode = nodes.getNode(row("NodeID"))
            reg_Nodes.Collapse()
            If row("Included") Then
                If row("Pass") Then
                    reg_Nodes.ImageIndex = SVToolMain.TreeIcon.Pass
                Else
                    reg_Nodes.ImageIndex = SVToolMain.TreeIcon.Fail
                End If
                reg_SV.Nodes.Add(reg_Nodes)
            End If
        Next
        If reg_SV.Nodes.Count > 0 Then
            reg_SV.Expand()
            Tab.addNode(reg_SV)
        End If
    End Sub
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByPass.CheckedChanged
        ' Both radio buttons raise CheckedChanged when the choice switches; acting only on the one
        ' that became checked rebuilds the tree once.
        If radioBtnByPass.Checked Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then
            createNodes()
        End If
    End Sub
    ''' <summary>
    ''' Opens the register report bound to AuditTable, passing the practice name, practice code and
    ''' audit end date as report parameters.
    ''' </summary>
    Private Sub ReportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRegister.Click, MenuRegister.Click
        Dim print As New Reports
        print.Text = "EScro SV - " & ServiceName & " Patient Register"
        Dim report As New hi_COPD_register
        print.CrystalReportViewer1.ReportSource = report
        report.SetDataSource(auditTable)
        report.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        report.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        report.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        print.Show()
    End Sub
    ''' <summary>
    ''' Same setup as the register report, plus the Payment rate as a parameter for the payment
    ''' report.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPayment.Click, MenuPayment.Click
        Dim print As New Reports
        print.Text = "EScro SV - " & ServiceName & " Payment Report"
        Dim report As New hi_COPD_payment
        print.CrystalReportViewer1.ReportSource = report
        report.SetDataSource(auditTable)
        report.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        report.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        report.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        report.ParameterFields("Payment").CurrentValues.AddValue(Payment)
        print.Show()
    End Sub
    Private Sub ReportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFails.Click, MenuFails.Click
        ' HasFails is set only by DoAudit, so before an audit or with no fails the user gets a
        ' message instead of an empty report.
        If HasFails Then
            SVToolMain.ShowFailsReport("EScro SV - " & ServiceName & " Fails report", True, MainDataset, "{Fails.Service} = '" & ServiceName & "'")
        Else
            MessageBox.Show("There are no " & ServiceName & " fails to report on.")
        End If
    End Sub

    Protected Structure result
        Dim Pass As Boolean
        Dim StartDate As Date
        Dim ReadCode As String
    End Structure
End Class
