' Audits patients on a multiple sclerosis enhanced service register and shows the result as a tree
' of patient nodes, a register report and budget summary lines. The constructor registers the
' trigger code and one read-code group per check. DoAudit must run first: it fills AuditTable from
' the main data set, scores each patient through DoDateAudit, tallies counts and keeps each
' patient's node in a store keyed by NodeID. Only after DoAudit sets AuditState do createNodes and
' ToggleErrors change the tab. createNodes rebuilds the A-Z list from AuditTable rows and the
' stored nodes.
Imports EScroSVNew
Imports System.ComponentModel

Public Class hi_MultipleSclerosis
    ''' <summary>
    ''' FillPatients adds error entries here during DoAudit. The parent is shown under the tab only
    ''' when it has children and the error menu is checked.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Holds one child per patient row whose audit threw an exception. That row is then disabled,
    ''' so it is left out of the A-Z list.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    Protected ReadCodes As New readCodeList
    Private output As New outputDisplay
    Private Const ServiceName As String = "Multiple Sclerosis"
    Private Const ServiceCode As String = "3733"
    ''' <summary>
    ''' DoAudit increments these named tallies. Claims, PassAtYearEnd, WillFailAtYearEnd,
    ''' CurrentFail and Register read from them, and GroupByAtoZ uses them for the list header.
    ''' </summary>
    Protected counts As New CountObject("passed", "failed", "WillFail", "Diagnosis", "visual", "Depression", "RepMedi", "MultiDisc", "Care Plan", "followUp", "Register")
    Private AuditState As Boolean
    Private Tab As ServiceTab
    Private WithEvents btnRegister As New Button
    Private nodes As New ServiceNodes
    Private MSDebug As New ServiceDebug(ServiceName)
    Private WithEvents radioBtnFullList As New RadioButton
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable
    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuRegister As New ToolStripMenuItem("Register")
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuRegister)
    ''' <summary>
    ''' Fixed amount per registered patient. The total payment is this times the register count, so
    ''' a register of 10 gives 1491.80.
    ''' </summary>
    Private Const Payment As Decimal = 149.18D
    ''' <summary>
    ''' Starts True and is cleared only when the trigger query returns at least one patient, so it
    ''' stays True if DoAudit never runs.
    ''' </summary>
    Private a_noPatients As Boolean = True

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The Contains check stops repeated calls from adding the service's menu entry twice.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub

    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' Clone copies the destination table's columns but no rows, so AuditTable starts empty
        ' until DoAudit fills it.
        AuditTable = destTable.Clone
        Tab = New ServiceTab(ServiceName, treeImages)
        errorMenu = errors

        ' The trigger code decides who is audited. Each named group below becomes a filter that
        ' DoAudit applies to one patient's read codes through ReadCodes.GetWhere.
        ReadCodes.AddTrigger("9kG..")
        ReadCodes.Add("Diagnosis", "", 0, "F20..")
        ReadCodes.Add("Visual", "", 0, "3122.", "312Z.")
        ReadCodes.Add("Depression", "", 0, "6891.", "6896.")
        ReadCodes.Add("RepeatMed", "", 0, "8B3V.")
        ReadCodes.Add("Care Plan", "", 0, "8CS1.")
        ReadCodes.Add("FollowUp", "", 0, "8H8..")

        btnRegister.Text = "Register"
        Tab.AddReportButtons(btnRegister)

        radioBtnFullList.Text = "Full A-Z List"
        ' Setting Checked here raises CheckedChanged, but createNodes does nothing until
        ' AuditState is set, so no tree is built during construction.
        radioBtnFullList.Checked = True
    End Sub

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
    ''' Claimable patients are those passing now plus those flagged to fail by year end. DoAudit
    ''' returns the same sum.
    ''' </summary>
    Public ReadOnly Property Claims() As Integer
        Get
            Return counts.GetCount("Passed") + counts.GetCount("WillFail")
        End Get
    End Property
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
    Public ReadOnly Property Register() As Integer
        Get
            Return counts.GetCount("Register")
        End Get
    End Property

    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    ''' <summary>
    ''' Adds or removes the two error parents from the tab after an audit. A parent with no children
    ''' is never added or removed, and nothing happens before DoAudit completes.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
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
                If TriggerErrors.Nodes.Count > 0 Then
                    Tab.removeNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    Tab.removeNode(UnhandledErrors)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the full audit, reporting progress through the worker, and returns the claim count.
    ''' Each trigger patient gets one point for a diagnosis ever recorded and one for each of five
    ''' checks recorded on or after the search date. Only a total of six marks the patient as
    ''' passed. An exception inside one patient is caught, so the loop moves on to the next row.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As BackgroundWorker) As Integer
        Dim startTime As DateTime = Now()
        ' Fills AuditTable with the patients matched by the trigger filter. Rows it cannot process
        ' become children of TriggerErrors.
        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors)
        Dim Budget As Decimal = ServiceControls.getBudget("MS")
        Dim totalPayment As Decimal = 0
        Dim TotalBudget As Decimal = ServiceControls.getBudget("MS")
        If AuditTable.Rows.Count > 0 Then
            ' Progress step per patient: with 8 patients the bar advances by 12.5 each time and
            ' reaches 100 after the last.
            Dim increase As Decimal = 100 / AuditTable.Rows.Count
            Dim progress As Decimal = 0
            a_noPatients = False
            For Each _patient As DataRow In AuditTable.Rows
                Try
                    Dim _pointsAvailable As Integer = 0
                    ' A null surname, forename, birth date or start date makes these conversions
                    ' throw, which sends the row to the catch block. Only the CHI number may be
                    ' null.
                    Dim Surname As String = StrConv(_patient("Surname"), VbStrConv.ProperCase)
                    Dim Forename As String = StrConv(_patient("Forename"), VbStrConv.ProperCase)
                    Dim DOB As Date = _patient("DateOfBirth")
                    Dim CHI As String = ""
                    If Not IsDBNull(_patient("CHINumber")) Then CHI = _patient("CHINumber")
                    Dim StartDate As Date = _patient("StartDate")
                    Dim StartDayOnly As Date = StartDate.Date()
                    Dim readcode As String = _patient("Readcode")
                    Dim PatientKey As String = _patient("PatientKey")
                    Dim willFail As Boolean = False
                    Dim pointsAtEnd As Integer = 0
                    Dim recordedDiag As Date = Nothing

                    ' Counted before any check, so the register includes every trigger row that
                    ' gets this far, whatever its score.
                    counts.Incriment("Register")

                    SetStatusText("Multiple Sclerosis: Auditing " & Surname & ", " & Forename)
                    Dim node As New TreeNode
                    Dim nodeInfo As New TreeInfo(Surname, Forename, DOB, CHI, PatientKey, ServiceName)
                    node.Tag = nodeInfo
                    nodeInfo.IsMainNode = True
                    nodeInfo.AllowDebug = True
                    nodeInfo.AllowForceClaim = False
                    nodeInfo.ToolTipTitle = Surname & ", " & Forename
                    Dim ptTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Doubling single quotes stops a key that contains an apostrophe from breaking
                    ' the filter expression. The copied rows form the per-patient table that every
                    ' check below searches.
                    For Each ptRecord As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey.Replace("'", "''") & "'")
                        ptTable.ImportRow(ptRecord)
                    Next
                    ' Sorted newest first, so element zero is the latest diagnosis entry. The
                    ' diagnosis check has no date limit and passes if any entry exists.
                    Dim testArray() As DataRow = ptTable.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")
                    '------------ look for a diagnosis ----------------
                    If testArray.Length > 0 Then
                        'found result
                        StartDate = testArray(0)("StartDate")
                        ' StartDate now holds the diagnosis date. StartDayOnly was taken earlier,
                        ' so the search date, node text and export still use the register start
                        ' date.
                        recordedDiag = StartDate.Date
                        addNode(node, TreeIcon.neutral, "Diagnosis - " & recordedDiag.ToString("dd/MM/yyyy"), " Diagnosis: " & testArray(0)("ReadCode"), "Diagnosis", Color.DarkGreen)
                        _patient("Diagnosis") = "Pass"
                        _patient("DiagnosisDate") = recordedDiag
                        counts.Incriment("Diagnosis")
                        _pointsAvailable += 1
                        pointsAtEnd += 1
                    Else
                        addNode(node, TreeIcon.neutral, "Diagnosis - not recorded", "Has never been recorded", "Diagnosis", Color.Red)
                        _patient("Diagnosis") = "Fail"
                    End If
                    '----------------------------------------------------
                    '------------ look for a visual test ----------------
                    Dim SearchDate As Date
                    ' The search date is the later of the register start day and the start of the
                    ' year. A patient who joined after the year began is measured from joining;
                    ' anyone who joined earlier is measured from the year start.
                    If StartDayOnly >= startOfYear Then SearchDate = StartDayOnly Else SearchDate = startOfYear

                    ' Each of the five checks below follows one pattern. A pass adds a point and a
                    ' tally and writes Pass to the patient's column. A pass marked willFail sets
                    ' the patient's flag instead of adding to pointsAtEnd.
                    Dim visResult As result = DoDateAudit(True, ptTable, node, SearchDate, ReadCodes.GetWhere("Visual"), "Visual Testing", " - recorded", " - not recorded")
                    If visResult.pass Then
                        If visResult.willFail Then willFail = True Else pointsAtEnd += 1
                        _pointsAvailable += 1
                        counts.Incriment("visual")
                        _patient("VisualTesting") = "Pass"
                    Else
                        _patient("VisualTesting") = "Fail"
                    End If

                    Dim depScrnResult As result = DoDateAudit(True, ptTable, node, SearchDate, ReadCodes.GetWhere("Depression"), "Depression Screening", " - recorded", " - not recorded")
                    If depScrnResult.pass Then
                        If depScrnResult.willFail Then willFail = True Else pointsAtEnd += 1
                        _pointsAvailable += 1
                        counts.Incriment("Depression")
                        _patient("DepresScrn") = "Pass"
                    Else
                        _patient("DepresScrn") = "Fail"
                    End If
                    Dim repMedResult As result = DoDateAudit(True, ptTable, node, SearchDate, ReadCodes.GetWhere("RepeatMed"), "Repeat medication review", "", " - not recorded")
                    If repMedResult.pass Then
                        If repMedResult.willFail Then willFail = True Else pointsAtEnd += 1
                        _pointsAvailable += 1
                        counts.Incriment("RepMedi")
                        _patient("MedReview") = "Pass"
                    Else
                        _patient("MedReview") = "Fail"
                    End If
                    Dim CPResult As result = DoDateAudit(True, ptTable, node, SearchDate, ReadCodes.GetWhere("Care Plan"), "Care Plan", " agreed", " - not recorded")
                    If CPResult.pass Then
                        If CPResult.willFail Then willFail = True Else pointsAtEnd += 1
                        _pointsAvailable += 1
                        counts.Incriment("Care Plan")
                        _patient("ManPlan") = "Pass"
                    Else
                        _patient("ManPlan") = "Fail"
                    End If
                    Dim FollowUpResult As result = DoDateAudit(True, ptTable, node, SearchDate, ReadCodes.GetWhere("FollowUp"), "Follow up arranged", "", " - not recorded")
                    If FollowUpResult.pass Then
                        If FollowUpResult.willFail Then willFail = True Else pointsAtEnd += 1
                        _pointsAvailable += 1
                        counts.Incriment("FollowUp")
                        _patient("FollowUp") = "Pass"
                    Else
                        _patient("FollowUp") = "Fail"
                    End If
                    '----------- finish dealing with node --------
                    node.ForeColor = Color.BlueViolet
                    ' Node text is built from the register start day, not from the diagnosis date
                    ' assigned above.
                    node.Text = nodeInfo.NodeText(StartDayOnly)
                    _patient("Points") = _pointsAvailable
                    _patient("PointsAtEnd") = pointsAtEnd
                    ' Six is the maximum: one point for diagnosis plus one for each of the five
                    ' dated checks. Missing any single item makes the patient fail.
                    If _pointsAvailable = 6 Then
                        _patient("Pass") = True
                        ' In a year-end audit every patient is exported with the same arguments,
                        ' passed or failed. Only the Pass column differs.
                        If YearEndAudit Then AddToExport(MainDataSet, _patient, ServiceName, "", StartDayOnly, "0")
                        If willFail Then
                            node.ImageIndex = 0
                            node.SelectedImageIndex = 0
                            counts.Incriment("WillFail")
                            _patient("WillFail") = True
                        Else
                            node.ImageIndex = 0
                            node.SelectedImageIndex = 0
                            counts.Incriment("Passed")
                        End If
                    Else
                        _patient("Pass") = False
                        If YearEndAudit Then AddToExport(MainDataSet, _patient, ServiceName, "", StartDayOnly, "0")
                        node.ImageIndex = 0
                        node.SelectedImageIndex = 0
                        counts.Incriment("Failed")
                    End If
                    ' The key returned by the node store is saved on the row, so GroupByAtoZ can
                    ' fetch this node again when the tree is rebuilt.
                    _patient("NodeID") = nodes.addNode(node)
                Catch ex As Exception
                    Dim invalidSurname As String = "<invalid surname>"
                    Dim invalidForename As String = "<invalid forename>"
                    Dim invalidDOB As String = "<invalid date of birth>"
                    Dim invalidCHI As String = "<invalid CHI number>"
                    ' Each field falls back to a placeholder when null, so the error node can
                    ' still be built for the row that caused the exception.
                    If Not IsDBNull(_patient("Surname")) Then invalidSurname = _patient("Surname")
                    If Not IsDBNull(_patient("Forename")) Then invalidForename = _patient("Forename")
                    If Not IsDBNull(_patient("DateOfBirth")) Then If IsDate(_patient("DateOfBirth")) Then invalidDOB = CDate(_patient("DateOfBirth")).ToString("dd/MM/yyyy")
                    If Not IsDBNull(_patient("CHINumber")) Then invalidCHI = _patient("CHINumber")
                    Dim errNode As New TreeNode
                    errNode.Text = invalidSurname & "; " & invalidForename & "; DOB: " & invalidDOB & "; CHI: " & invalidCHI
                    errNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(errNode)
                    ' GroupByAtoZ filters out disabled rows, so a patient whose audit threw
                    ' appears only under Unhandled Errors.
                    _patient("Enabled") = False
                End Try
                progress += increase
                worker.ReportProgress(progress)
            Next
            Console.WriteLine("Multiple Sclerosis patients audited in " & (Now - startTime).ToString)
            worker.ReportProgress(100)
            SetStatusText("Multiple Sclerosis: Audit complete!")
            output.AddSummary("Enhanced Service Register")
            output.AddSummary("Number of patients currently on the register", counts.GetCount("Register"))
            ' Payment depends on the whole register, not on passes: 12 patients give 12 × 149.18 =
            ' 1790.16.
            totalPayment = counts.GetCount("Register") * Payment
            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", TotalBudget)
            ' The budget comparison line is added only when a non-zero budget is set.
            If TotalBudget <> 0 Then output.AddAnnualBudget(totalPayment, TotalBudget)
        Else
            worker.ReportProgress(0)
            SetStatusText("Multiple Sclerosis: audit skipped - no patients found")
        End If

        ' Runs on both branches, so when no patients are found the financial entry records a zero
        ' register and zero payment.
        AddToFinancial(MainDataSet, "M.S.", counts.GetCount("Register"), TotalBudget, totalPayment)

        ' Marks the audit as done, which createNodes and ToggleErrors require before they touch
        ' the tab.
        AuditState = True
        Return counts.GetCount("passed") + counts.GetCount("WillFail")
    End Function


    ''' <summary>
    ''' Looks only at the newest matching entry and passes when its day is on or after SearchDate.
    ''' The two branches share that test and differ only in wording. A SearchDate after the year
    ''' start means the patient joined mid-year, so a failure reads as not recorded since
    ''' commencing. With nodestate True, a green or red child is added to nodename, and failReason
    ''' keeps the reason text.
    ''' </summary>
    Private Function DoDateAudit(ByVal nodestate As Boolean, ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal SearchDate As Date, ByVal readcodes As String, ByVal subject As String, ByVal passText As String, ByVal failText As String) As result
        Dim test As New result
        test.pass = False
        ' The where clause is one group's filter from ReadCodes.GetWhere. Sorting by start date
        ' descending puts the latest entry first.
        Dim testArray() As DataRow = DTable.Select(readcodes, "startdate DESC")
        Dim resultscount As Integer = testArray.Length
        If resultscount > 0 Then
            'found result
            Dim thisDate As Date = testArray(0)("StartDate")
            Dim thisDay As Date = thisDate.Date
            Dim thisText As String = ""
            ' The test is strictly greater, so a patient whose search date equals the year start
            ' takes the financial-year branch.
            If SearchDate > startOfYear Then
                'physical checks
                If thisDay >= SearchDate Then
                    test.pass = True
                    If nodestate Then addNode(nodename, TreeIcon.neutral, thisDay.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & testArray(0)("ReadCode"), subject, Color.DarkGreen)
                Else
                    If nodestate Then addNode(nodename, TreeIcon.neutral, subject & failText, "Not recorded since commencing E.S.", subject, Color.Red)
                    ' The reason gives the year range as two-digit years plus the date of the last
                    ' entry found before the search date.
                    test.failReason = "Not recorded since commencing E.S. " & startOfYear.ToString("yy") & "/" & endOfYear.ToString("yy") & ". Last entry recorded on " & thisDay.ToString("dd/MM/yyyy")
                End If
            Else
                If thisDay >= SearchDate Then
                    test.pass = True
                    If nodestate Then addNode(nodename, TreeIcon.neutral, thisDay.ToString("dd/MM/yyyy") & " - " & subject & passText, "Read code: " & testArray(0)("ReadCode"), subject, Color.DarkGreen)
                Else
                    If nodestate Then addNode(nodename, TreeIcon.neutral, subject & failText, "Not recorded during the current financial year", subject, Color.Red)
                    test.failReason = "Not recorded during the current financial year " & startOfYear.ToString("yy") & "/" & endOfYear.ToString("yy") & ". Last entry recorded on " & thisDay.ToString("dd/MM/yyyy")
                End If
            End If
        Else
            ' With no matching entry at all, the check fails whatever the search date is.
            If nodestate Then addNode(nodename, TreeIcon.neutral, subject & failText, "Has never been recorded", subject, Color.Red)
            test.failReason = "Has never been recorded"
        End If
        Return test
    End Function

    ''' <summary>
    ''' Rebuilds the tab tree from the last audit. Clearing first means repeated calls do not
    ''' duplicate nodes. The A-Z list is added only when its radio button is checked, and the error
    ''' parents only when the error menu is checked and they have children.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then
            Tab.clearTree()
            If radioBtnFullList.Checked Then
                GroupByAtoZ()
            End If
            '--------- parse error nodes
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

    Private Sub GroupByAtoZ()
        ' The header count sums the passed, will-fail and failed tallies, which covers every
        ' patient scored without an exception.
        Dim fullList As New TreeNode("Complete List (" & (counts.GetCount("passed") + counts.GetCount("willFail") + counts.GetCount("failed")).ToString & ")")
        fullList.Tag = TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("passed").ToString & vbCrLf & "Passed - will fail: " & counts.GetCount("willFail").ToString & vbCrLf & "Failed: " & counts.GetCount("failed").ToString)
        ' Takes only enabled rows, ordered by surname, forename, then date of birth, so patients
        ' whose audit threw are left out.
        Dim patArray() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
        For Each patientData As DataRow In patArray
            ' Reuses the node built during DoAudit through the NodeID saved on the row, so the
            ' list shows the checks recorded at audit time.
            Dim patNode As TreeNode = nodes.getNode(patientData("NodeID"))
            patNode.Collapse()
            If patientData("Pass") Then
                If patientData("WillFail") Then
                    patNode.ImageIndex = 0
                    patNode.SelectedImageIndex = 0
                Else
                    patNode.ImageIndex = 0
                    patNode.SelectedImageIndex = 0
                End If
            Else
                patNode.ImageIndex = 0
                patNode.SelectedImageIndex = 0
            End If
            fullList.Nodes.Add(patNode)
        Next
        fullList.Expand()
        Tab.addNode(fullList)
    End Sub

    ''' <summary>
    ''' Selecting the full list rebuilds the tree. Unchecking does nothing here.
    ''' </summary>
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then
            createNodes()
        End If
    End Sub
    ''' <summary>
    ''' Handles both the Register menu item and the Register button. It binds the current AuditTable
    ''' rows to the register report and opens it in a viewer, passing practice name, practice code
    ''' and audit end as parameters.
    ''' </summary>
    Private Sub reportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRegister.Click, btnRegister.Click
        Dim viewer As New Reports
        Dim reg As New hi_MSpayment
        viewer.Text = "M.S. Register"
        viewer.CrystalReportViewer1.ReportSource = reg
        reg.SetDataSource(AuditTable)
        reg.ParameterFields.Item("PracticeName").CurrentValues.AddValue(PracticeName)
        reg.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(PracticeCode)
        reg.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(AuditEnd)
        viewer.Show()
    End Sub


    ''' <summary>
    ''' Rebuilds debug details for one patient. For each audit row with that key, it registers the
    ''' start day and trigger code with the debug helper, then fills the Debug table of the main
    ''' data set. Nothing happens if the key is not in AuditTable.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim startTime As DateTime = Now()
        ' Doubling single quotes stops an apostrophe in the key from breaking the filter
        ' expression.
        Dim patArray() As DataRow = AuditTable.Select("PatientKey = '" & patientKey.Replace("'", "''") & "'")
        If patArray.Length > 0 Then
            For Each _patient As DataRow In patArray
                Dim StartDate As Date = _patient("StartDate")
                Dim StartDayOnly As Date = StartDate.Date()
                Dim readcode As String = _patient("Readcode")
                Dim willFail As Boolean = False

                '----------- lookup patient's read codes ----------------
                Dim ptTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim ptRecords() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey.Replace("'", "''") & "'")
                For a As Integer = 0 To ptRecords.GetUpperBound(0)
                    ptTable.ImportRow(ptRecords(a))
                Next
                Dim dbgResult As ServiceDebug.DebugPatient = MSDebug.addPatient(patientKey, StartDayOnly, readcode)
            Next
            MSDebug.fillTable(patientKey, MainDataSet.Tables("Debug"), False)
        End If
    End Sub

    ''' <summary>
    ''' Outcome of one DoDateAudit check: whether it passed, a will-fail flag that DoAudit reads,
    ''' and the reason text set on failure.
    ''' </summary>
    Private Structure result
        Public pass As Boolean
        Public willFail As Boolean
        Public failReason As String
    End Structure
End Class
