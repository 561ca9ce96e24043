''' <summary>
''' Builds a learning-disabilities register with no claims. DoAudit loads trigger rows into
''' AuditTable and keeps one row per patient. For each patient it copies their read-code history
''' from MainDataSet's ReadCodes table, writes the latest diagnosis, severity, living, support, kin,
''' carer and incapacity into the row, and stores a tree node whose NodeID goes back on the row.
''' createNodes later rebuilds the tab's tree from enabled rows, and ToggleErrors shows or hides the
''' error groups. Both do nothing until DoAudit has set AuditState, so DoAudit must run first. The
''' Register count feeds the summary, RegisterSize and a financial line with zero income.
''' </summary>
Public Class hi_LearningDisabilities
    ''' <summary>
    ''' Trigger problems are gathered here by the FillPatients call in DoAudit. The group appears in
    ''' the tree only through ToggleErrors.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    Protected ReadCodes As New readCodeList
    Private output As New outputDisplay
    Private Const ServiceName As String = "Learning Disabilities"
    ''' <summary>
    ''' The single count "Register" is raised once for each patient whose fields convert in DoAudit.
    ''' </summary>
    Protected counts As New CountObject("Register")
    ''' <summary>
    ''' This stays False until DoAudit finishes, including when the audit finds no patients.
    ''' createNodes and ToggleErrors check it.
    ''' </summary>
    Private AuditState As Boolean
    Private Tab As ServiceTab
    ''' <summary>
    ''' This holds every patient node built by DoAudit. The node is found again through the NodeID
    ''' stored on the patient's row.
    ''' </summary>
    Private nodes As New ServiceNodes
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable
    Private errorMenu As ToolStripMenuItem
    ''' <summary>
    ''' This stays True unless DoAudit finds at least one row after the patients are made unique.
    ''' </summary>
    Private a_noPatients As Boolean = True

    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' Clone copies only the schema, so AuditTable starts empty and is filled by FillPatients
        ' during DoAudit.
        AuditTable = destTable.Clone
        Tab = New ServiceTab(ServiceName, treeImages)
        errorMenu = errors

        ' 918e. is the one learning-disability code src/ gives (the basket audit's trigger list).
        ' src/ names none for the register's data: the codes below are assumed Read v2 codes.
        ' The Diagnosis flag is the severity written to the Severity column (1 mild, 2 moderate,
        ' 3 severe, 4 profound, 0 not stated).
        ReadCodes.AddTrigger("918e.")
        ReadCodes.Add("Diagnosis", "Mild learning disability", 1, "E30..", "Eu70.")
        ReadCodes.Add("Diagnosis", "Moderate learning disability", 2, "E310.", "Eu71.")
        ReadCodes.Add("Diagnosis", "Severe learning disability", 3, "E311.", "Eu72.")
        ReadCodes.Add("Diagnosis", "Profound learning disability", 4, "E312.", "Eu73.")
        ReadCodes.Add("Diagnosis", "Learning disability", 0, "E3z..", "Eu7z.")
        ' This entry and the general one above carry flag 0. They set the Diagnosis text, but
        ' DoAudit only writes Severity when the flag is above 0, so they leave Severity unchanged.
        ReadCodes.Add("Diagnosis", "Down's syndrome", 0, "PJ0..")
        ReadCodes.Add("Living", "Lives alone", 0, "1335.")
        ReadCodes.Add("Living", "Lives in care home", 0, "13FX.")
        ReadCodes.Add("Support", "Under care of learning disability team", 0, "9NNd.")
        ReadCodes.Add("Kin", "Next of kin", 0, "9180.")
        ReadCodes.Add("Carer", "Has a carer", 0, "918F.")
        ReadCodes.Add("Incapacity", "Adults with Incapacity certificate", 0, "9NgJ.")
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

    Public ReadOnly Property RegisterSize() As Integer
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
    ''' This only acts after an audit. Empty error groups are never added to or removed from the
    ''' tree.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    ' Groups are collapsed before they are added, so they appear folded. Calling
                    ' this with True twice adds them again.
                    Tab.addNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            Else
                If TriggerErrors.Nodes.Count > 0 Then
                    ' Only non-empty groups are removed, which mirrors the add branch, where empty
                    ' groups were never added.
                    Tab.removeNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    Tab.removeNode(UnhandledErrors)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A register without claims, so it always returns 0.
    ''' </summary>
    Public Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        ' AuditTable is filled from MainDataSet using the trigger codes' where clause, and trigger
        ' errors go to TriggerErrors. The code below relies on each row having PatientKey and
        ' StartDate.
        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors, "", False)
        ' One row per patient: the earliest register entry is kept.
        Dim registered As New List(Of String)
        ' Rows are visited oldest first, so the first row seen for a PatientKey is its earliest
        ' one. For a patient with three trigger rows, the two later rows are deleted.
        For Each _patient As DataRow In AuditTable.Select("", "StartDate ASC")
            If registered.Contains(_patient("PatientKey").ToString) Then _patient.Delete() Else registered.Add(_patient("PatientKey").ToString)
        Next
        ' Delete only marks rows. AcceptChanges removes them, so the Rows.Count below counts one
        ' row per patient.
        AuditTable.AcceptChanges()
        If AuditTable.Rows.Count > 0 Then
            ' Each patient moves progress by an equal share. With 3 patients the step is 33.33,
            ' and the reports round to 33, then 67, then 100.
            Dim increase As Decimal = 100 / AuditTable.Rows.Count
            Dim progress As Decimal = 0
            a_noPatients = False
            For Each _patient As DataRow In AuditTable.Rows
                ' A row whose name or dates fail to convert goes under Unhandled Errors with
                ' Enabled = False, and the loop carries on with the next patient.
                Try
                    ' A DBNull name cannot convert to String and throws. That row then goes to the
                    ' Catch.
                    Dim Surname As String = StrConv(_patient("Surname"), VbStrConv.ProperCase)
                    Dim Forename As String = StrConv(_patient("Forename"), VbStrConv.ProperCase)
                    ' A null or non-date DateOfBirth throws here. CHINumber is optional and
                    ' becomes "" when null.
                    Dim DOB As Date = _patient("DateOfBirth")
                    Dim CHI As String = ""
                    If Not IsDBNull(_patient("CHINumber")) Then CHI = _patient("CHINumber")
                    Dim StartDayOnly As Date = CDate(_patient("StartDate")).Date
                    Dim PatientKey As String = _patient("PatientKey")

                    ' The patient is counted before the remaining steps run. If a later line in
                    ' this Try throws, the count keeps this patient even though Enabled becomes
                    ' False.
                    counts.Incriment("Register")

                    SetStatusText("Learning Disabilities: Auditing " & Surname & ", " & Forename)
                    Dim node As New TreeNode
                    Dim nodeInfo As New TreeInfo(Surname, Forename, DOB, CHI, PatientKey, ServiceName)
                    node.Tag = nodeInfo
                    nodeInfo.IsMainNode = True
                    ' DebugPatientLocal has no case for this service.
                    nodeInfo.AllowDebug = False
                    nodeInfo.AllowForceClaim = False
                    nodeInfo.ToolTipTitle = Surname & ", " & Forename
                    ' The first child under the patient records the date and read code of the
                    ' register entry that was kept.
                    addNode(node, TreeIcon.New_note, StartDayOnly.ToString("dd/MM/yyyy") & " - Added to Learning Disabilities Register", "Read code: " & _patient("Readcode"), "Learning Disabilities Register", Color.DarkGray)

                    ' Clone gives an empty table with the same columns, and only this patient's
                    ' rows are imported, so LatestEvent searches this patient alone. Apostrophes
                    ' are doubled for the filter: a key of O'Neil becomes 'O''Neil'.
                    Dim ptTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    For Each ptRecord As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey.Replace("'", "''") & "'")
                        ptTable.ImportRow(ptRecord)
                    Next

                    ' Age is worked out at AuditEnd, not at today's date.
                    _patient("Age") = SVToolMain.GetAge(DOB, AuditEnd)
                    ' Each LatestEvent call also adds a child line for the event it returns. The
                    ' children therefore follow this order: Diagnosis, Living, Support, Kin,
                    ' Carer, Incapacity.
                    Dim found As DataRow = LatestEvent(ptTable, "Diagnosis", node)
                    If found IsNot Nothing Then
                        _patient("Diagnosis") = EventText(found, False)
                        ' A mild-disability code (flag 1) writes Severity 1. A flag-0 code such as
                        ' Down's syndrome leaves Severity unchanged.
                        If ReadCodes.GetFlag(found("ReadCode")) > 0 Then _patient("Severity") = ReadCodes.GetFlag(found("ReadCode"))
                    End If
                    found = LatestEvent(ptTable, "Living", node)
                    If found IsNot Nothing Then _patient("Living") = EventText(found, False)
                    ' Support and Incapacity are stored as booleans: True when any such event
                    ' falls on or before AuditEnd.
                    _patient("Support") = LatestEvent(ptTable, "Support", node) IsNot Nothing
                    found = LatestEvent(ptTable, "Kin", node)
                    ' Kin and Carer pass True, so the event's own Value, such as a name, is
                    ' preferred over the code description.
                    If found IsNot Nothing Then _patient("Kin") = EventText(found, True)
                    found = LatestEvent(ptTable, "Carer", node)
                    If found IsNot Nothing Then _patient("Carer") = EventText(found, True)
                    _patient("Incapacity") = LatestEvent(ptTable, "Incapacity", node) IsNot Nothing

                    node.ForeColor = Color.BlueViolet
                    ' The node's text is set after the event children have been added. It uses the
                    ' date of the kept register entry.
                    node.Text = nodeInfo.NodeText(StartDayOnly)
                    ' createNodes finds this node again through the NodeID stored on the row.
                    _patient("NodeID") = nodes.addNode(node)
                Catch ex As Exception
                    Dim invalidSurname As String = "<invalid surname>"
                    Dim invalidForename As String = "<invalid forename>"
                    Dim invalidDOB As String = "<invalid date of birth>"
                    Dim invalidCHI As String = "<invalid CHI number>"
                    If Not IsDBNull(_patient("Surname")) Then invalidSurname = _patient("Surname")
                    If Not IsDBNull(_patient("Forename")) Then invalidForename = _patient("Forename")
                    ' The date of birth is shown only when it is present and parses as a date.
                    ' Otherwise the placeholder stays.
                    If Not IsDBNull(_patient("DateOfBirth")) Then If IsDate(_patient("DateOfBirth")) Then invalidDOB = CDate(_patient("DateOfBirth")).ToString("dd/MM/yyyy")
                    If Not IsDBNull(_patient("CHINumber")) Then invalidCHI = _patient("CHINumber")
                    Dim errNode As New TreeNode
                    errNode.Text = invalidSurname & "; " & invalidForename & "; DOB: " & invalidDOB & "; CHI: " & invalidCHI
                    ' The exception message becomes the tooltip, so the cause can be seen from the
                    ' error node.
                    errNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(errNode)
                    ' Disabled rows are skipped by createNodes. Progress still advances below, so
                    ' the loop keeps its count.
                    _patient("Enabled") = False
                End Try
                progress += increase
                worker.ReportProgress(progress)
            Next
            worker.ReportProgress(100)
            SetStatusText("Learning Disabilities: Audit complete!")
            output.AddSummary("Enhanced Service Register")
            output.AddSummary("Number of patients registered with learning disabilities", counts.GetCount("Register"))
        Else
            ' With no rows, progress is reported as 0 and a_noPatients stays True. The financial
            ' line below still runs with a count of 0.
            worker.ReportProgress(0)
            SetStatusText("Learning Disabilities: audit skipped - no patients found")
        End If

        ' The register has no fee, so the income is 0.
        AddToFinancial(MainDataSet, ServiceName, counts.GetCount("Register"), ServiceControls.getBudget("LearnDis"), 0)

        ' This is set even when the audit was skipped, so createNodes afterwards builds an empty
        ' register heading.
        AuditState = True
        Return 0
    End Function

    ''' <summary>
    ''' The patient's most recent event of the group up to AuditEnd, listed under node, or Nothing.
    ''' </summary>
    Private Function LatestEvent(ByVal ptTable As DataTable, ByVal group As String, ByVal node As TreeNode) As DataRow
        ' The group's events are sorted newest first. Events dated after AuditEnd are skipped, so
        ' with one event before AuditEnd and one after, the earlier one is returned. Only the
        ' returned event gets a child line under node.
        For Each ev As DataRow In ptTable.Select(ReadCodes.GetWhere(group), "StartDate DESC")
            If CDate(ev("StartDate")).Date <= AuditEnd.Date Then
                addNode(node, TreeIcon.neutral, CDate(ev("StartDate")).ToString("dd/MM/yyyy") & " - " & group & ": " & EventText(ev, True), "Read code: " & ev("ReadCode"), group, Color.DarkGreen)
                Return ev
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The description registered for the event's code (the code itself if none); with useValue,
    ''' the event's own text (e.g. a name) when it has one.
    ''' </summary>
    Private Function EventText(ByVal ev As DataRow, ByVal useValue As Boolean) As String
        ' Value is used only when useValue is True and Value is neither null nor empty. Otherwise
        ' the description registered for the code is used.
        If useValue AndAlso Not IsDBNull(ev("Value")) AndAlso ev("Value") <> "" Then Return ev("Value")
        Dim desc As String = ReadCodes.GetDescription(ev("ReadCode"))
        ' A code with no registered description is shown as the code itself.
        If desc = "" Then Return ev("ReadCode")
        Return desc
    End Function

    Public Sub createNodes()
        If AuditState Then
            ' The tree is cleared first because the stored patient nodes are added again on every
            ' rebuild.
            Tab.clearTree()
            ' The heading shows the Register count, which can include patients whose rows were
            ' later disabled by an error.
            Dim fullList As New TreeNode("Learning Disabilities Register (" & counts.GetCount("Register") & ")")
            For Each patientData As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
                ' Patients are listed by surname, forename and date of birth, using the nodes
                ' built during DoAudit.
                Dim patNode As TreeNode = nodes.getNode(patientData("NodeID"))
                ' Each patient is collapsed, so only the register heading opens expanded.
                patNode.Collapse()
                fullList.Nodes.Add(patNode)
            Next
            fullList.Expand()
            Tab.addNode(fullList)
            ' clearTree also removed the error groups, so they are added again when the error menu
            ' item is checked.
            If errorMenu.Checked Then ToggleErrors(True)
        End If
    End Sub
End Class
