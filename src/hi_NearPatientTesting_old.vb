' Audits near-patient testing claims for each patient found by the trigger code. For each one it
' checks completion, a recorded high-risk treatment start with a recognised drug, a qualifying
' script in the current year and a diagnosis, then scores and records the outcome. The constructor
' registers the code categories and the tab controls. DoAudit runs on a BackgroundWorker: it fills
' AuditTable, writes result columns back into each row, builds one tree node per patient plus the
' summary output, and finally sets AuditState. createNodes, ToggleErrors and the radio handlers
' only rebuild the tree once AuditState is true, regrouping the stored nodes by drug name.
' DebugPatient and the report handlers read the same AuditTable and MainDataSet afterwards.
Imports TalriVikSVNew

Public Class hi_NearPatientTesting_old

#Region "old"
    ''' <summary>
    ''' Set only when DoAudit scores a patient below three points; ReportFails uses it to choose
    ''' between opening the fails report and showing a message.
    ''' </summary>
    Dim HasFails As Boolean = False
    ''' <summary>
    ''' Holds nodes for patients whose completion date falls before the start of the year;
    ''' createNodes adds it to the tree only when it has children, and DoAudit sets its text after
    ''' the patient loop.
    ''' </summary>
    Dim TreeExclude As New TreeNode
    ''' <summary>
    ''' Passed to FillPatients as the node that collects trigger problems; shown by createNodes or
    ''' ToggleErrors only when it has children.
    ''' </summary>
    Dim TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Gets one child per patient row whose processing threw inside DoAudit.
    ''' </summary>
    Dim UnhandledErrors As New TreeNode("Unhandled Errors")

    ''' <summary>
    ''' Holds the code categories registered in the constructor; GetWhere turns a category name into
    ''' the Select filter applied to each patient's codes.
    ''' </summary>
    Protected ReadCodes As New readCodeList
    ''' <summary>
    ''' Collects summary, criteria, money and icon lines during DoAudit; renderOutput draws them
    ''' onto the tab.
    ''' </summary>
    Protected output As New outputDisplay
    'returns # of patients who passed
#End Region

#Region "Constants"
    ''' <summary>
    ''' A DataTable.Select filter rather than a query sent to a database: it matches script rows
    ''' whose BNFCode starts with any of the listed prefixes. DoAudit and DebugPatient apply it to
    ''' one patient's copied script rows, and DebugPatient also passes it as the script criterion
    ''' text.
    ''' </summary>
    Public Const Scripts As String = "BNFCode LIKE '0105%' " _
    & "OR BNFCode LIKE '080103%' " _
    & "OR BNFCode LIKE '080201%' " _
    & "OR BNFCode LIKE '080202%' " _
    & "OR BNFCode LIKE '080204%' " _
    & "OR BNFCode LIKE '090103%' " _
    & "OR BNFCode LIKE '100103%' " _
    & "OR BNFCode LIKE '130503%'"
    ''' <summary>
    ''' Prefixed to the drug name to form the export description, so a passing patient on
    ''' methotrexate is exported as "Near Patient : Methotrexate".
    ''' </summary>
    Private Const ServiceName As String = "Near Patient : "
    Private Const ServiceCode As String = "3744"
    ''' <summary>
    ''' Fee per passing patient. Income is this times the passed count, so 10 passes give 1172.10,
    ''' and the unearned figure uses the failed count the same way.
    ''' </summary>
    Private Const Payment As Decimal = 117.21D
#End Region

    ''' <summary>
    ''' Named tallies filled during DoAudit. Passed and Failed split the included patients that were
    ''' scored without an exception, and the three Pass keys count each criterion separately for the
    ''' criteria summary.
    ''' </summary>
    Protected counts As New CountObject("Passed", "Failed", "Pass High", "Pass Script", "Pass Diag")
    ''' <summary>
    ''' False until DoAudit finishes; gates createNodes, ToggleErrors and AuditCompleted.
    ''' </summary>
    Private AuditState As Boolean

    'replacing old
    Private NPDebug As New ServiceDebug("Near-Patient Testing")
    ''' <summary>
    ''' Owns the TabPage, its tree and its buttons; every tree change in this class goes through it.
    ''' </summary>
    Private Tab As ServiceTab
    Private WithEvents btnPayment As New Button
    Private WithEvents btnFails As New Button
    ''' <summary>
    ''' Stores each patient's TreeNode under the id written to the row's NodeID column, so the tree
    ''' views can fetch and regroup the same nodes without auditing again.
    ''' </summary>
    Private nodes As New ServiceNodes
    Private WithEvents radioBtnDrugPass As New RadioButton
    Private WithEvents radioBtnDrugAll As New RadioButton

    Protected MainDataSet As DataSet
    ''' <summary>
    ''' Column copy of the table given to the constructor. FillPatients fills it, DoAudit writes
    ''' result columns into its rows, and the tree views and the payment report then read it.
    ''' </summary>
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' Groups the two report items under one menu entry; their Click events share handlers with the
    ''' matching buttons.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Near-Patient Testing", Nothing, menuPayment, menuFails)
    ''' <summary>
    ''' The Contains check stops repeated calls from adding the same menu entry twice.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As Windows.Forms.ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub

    ''' <summary>
    ''' Keeps the source DataSet by reference but clones only the destination table's columns, so
    ''' AuditTable starts with no rows. Later code looks up the categories registered here by name
    ''' through GetWhere. The names Completed, HighRisk, Stopped and Diagnosis must therefore match
    ''' those used in DoAudit and DebugPatient.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, _
                    ByRef destTable As DataTable, _
                    ByVal treeImages As ImageList, _
                    ByVal errors As ToolStripMenuItem)
        MyBase.New()

        MainDataSet = source
        AuditTable = destTable.Clone
        Tab = New ServiceTab("Near-Patient Testing", treeImages)
        errorMenu = errors

        'triggers

        ReadCodes.AddTrigger("9kD..")

        'exclusions & completion
        ReadCodes.Add("Completed", "", 0, "9kD0.")
        ' HighRisk rows supply the treatment start date and, through their Value text, the drug
        ' name. Stopped rows only add an information node and never change the score.
        ReadCodes.Add("HighRisk", "", 0, "66P5.")
        ReadCodes.Add("Stopped", "", 0, "66P6.")

        'diagnosis
        ReadCodes.Add("Diagnosis", "Ulcerative colitis", 0, "J4101")
        ' All Diagnosis entries share one category, so any one of these codes on any date meets
        ' the diagnosis criterion. The description text here is what the diagnosis node later
        ' shows through GetDescription.
        ReadCodes.Add("Diagnosis", "Regional enteritis - Crohn's", 0, "J40..")
        ReadCodes.Add("Diagnosis", "Autoimmune disease NOS", 0, "C394.")
        ReadCodes.Add("Diagnosis", "Idiopath. fibrosing alveolitis", 0, "H563.")
        ReadCodes.Add("Diagnosis", "Transplantation of kidney", 0, "7B00.")
        ReadCodes.Add("Diagnosis", "Transplantation of liver", 0, "7800.")
        ReadCodes.Add("Diagnosis", "Chronic active hepatitis", 0, "J6141")
        ReadCodes.Add("Diagnosis", "Psoriasis NOS", 0, "M161z")
        ReadCodes.Add("Diagnosis", "Psoriatic arthropathy", 0, "M160.")
        ReadCodes.Add("Diagnosis", "Rheumatoid arthritis", 0, "N040.")
        ReadCodes.Add("Diagnosis", "Atopic dermatitis/eczema", 0, "M111.")
        ReadCodes.Add("Diagnosis", "[V]Heart transplanted", 0, "ZV421")
        ReadCodes.Add("Diagnosis", "Systemic lupus erythematos. NOS", 0, "N000z")
        ReadCodes.Add("Diagnosis", "Inflamm. polyarthropathy NOS", 0, "N04z.")
        ReadCodes.Add("Diagnosis", "Parapsoriasis", 0, "M162.")
        ReadCodes.Add("Diagnosis", "Other psoriasis", 0, "M161.")
        ReadCodes.Add("Diagnosis", "Other psoriasis/similar disord", 0, "M16y.")
        ReadCodes.Add("Diagnosis", "Malig neop lip, oral, pharynx", 0, "B0...")
        ReadCodes.Add("Diagnosis", "Lymph/haemopoietic malig. NOS", 0, "B6z..")
        ReadCodes.Add("Diagnosis", "Discoid lupus erythemotosus", 0, "M1541")
        ReadCodes.Add("Diagnosis", "Lupus erythematosus", 0, "M154.")
        ReadCodes.Add("Diagnosis", "Porphyria cutanea tarda", 0, "C3714")
        ReadCodes.Add("Diagnosis", "Juvenile rheumatoid arthritis", 0, "N0455")
        ReadCodes.Add("Diagnosis", "Multiple Sclerosis", 0, "F20..")
        ReadCodes.Add("Diagnosis", "Myelodysplastic syndrome", 0, "B937W")

        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"

        Tab.AddReportButtons(btnPayment, btnFails)

        'radio list
        radioBtnDrugPass.Text = "Pass/Fail"
        ' Pass/Fail grouping is the default, so createNodes builds the grouped tree unless the
        ' user switches to the A-Z list.
        radioBtnDrugPass.Checked = True
        radioBtnDrugAll.Text = "A-Z List"

        Tab.AddGroupButtons(radioBtnDrugPass, radioBtnDrugAll)

    End Sub

    Public Function getTab() As TabPage
        Return Tab.GetTab
    End Function

    Public Sub renderOutput()
        output.render(Tab)
    End Sub

    Public Function GetTriggers() As String()
        Return ReadCodes.GetTriggers(0)
    End Function
    Public Function GetReadCodes() As String()
        Return ReadCodes.GetReadCodes()
    End Function

    ''' <summary>
    ''' Becomes true at the end of DoAudit, including when no patients were found.
    ''' </summary>
    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property
    ''' <summary>
    ''' Number of patients who met all three criteria in the last DoAudit run.
    ''' </summary>
    Public ReadOnly Property claims() As Integer
        Get
            Return counts.GetCount("Passed")
        End Get
    End Property
    Public ReadOnly Property Fails() As Integer
        Get
            Return counts.GetCount("Failed")
        End Get
    End Property

    ''' <summary>
    ''' Does nothing until an audit has run. Only non-empty error groups are added or removed, so an
    ''' empty group is never shown.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then 'add nodes if errors exist
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.addNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            Else 'remove nodes if exist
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
    ''' Walks AuditTable on the supplied BackgroundWorker, reporting progress from 0 to 100. Each
    ''' included row is scored on three criteria: a recognised high-risk drug start, a script since
    ''' the start of the year, and any diagnosis. Three points pass and are exported for payment;
    ''' fewer points fail and are added to the fails table. Results are written into the row itself,
    ''' and an exception for one row is caught so the remaining rows still run. Returns the passed
    ''' count.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim startTime As Date = Now

        ' Fills AuditTable with the trigger-code patients; trigger problems become children of
        ' TriggerErrors.
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere(), MainDataSet, worker, False, TriggerErrors, "", False)

        ' A zero budget later skips the annual budget comparison.
        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("NPTesting")

        Dim income As Decimal = 0

        If AuditTable.Rows.Count > 0 Then
            ' Progress share per patient. With 3 rows each step adds 33.333…, so the worker
            ' receives about 33, 67 and 100; ReportProgress takes an integer, so the running
            ' Decimal is converted on each call.
            Dim stepIncriment As Decimal = 100 / AuditTable.Rows.Count
            Dim stepCount As Decimal = 0
            worker.ReportProgress(0)

            ' Records that the audit had patients, which NoPatients reports.
            a_noPatients = False

            For Each theRow As DataRow In AuditTable.Rows
                Try

                    ' include drops patients who completed before the year start; onRegister turns
                    ' false when any completion after the audit date is found.
                    Dim include As Boolean = True
                    Dim onRegister As Boolean = True

                    Dim DrugName As String = ""

                    'patient demographics
                    Dim Surname As String = StrConv(theRow("Surname"), VbStrConv.ProperCase)
                    Dim Forename As String = StrConv(theRow("Forename"), VbStrConv.ProperCase)
                    ' Surname, Forename, DateOfBirth, StartDate, Readcode, PatientKey and
                    ' SeenByClinicianCode are converted without DBNull checks, so a null in any of
                    ' them throws and sends the row to the catch block; only CHINumber is guarded.
                    Dim DOB As Date = theRow("DateOfBirth")
                    Dim CHINumber As String = ""
                    If Not IsDBNull(theRow("CHINumber")) Then
                        CHINumber = theRow("CHINumber")
                    End If

                    'audit start - defined by term start date currently.
                    Dim AuditDate As Date = CType(theRow("StartDate"), Date).Date

                    'other useful info  
                    Dim PatientReadCode As String = theRow("Readcode")

                    Dim PatientKey As String = theRow("PatientKey")

                    Dim SeenByClinicianCode As String = theRow("SeenByClinicianCode")

                    'create the treenode and treeinfo
                    'report progress on the worker

                    SVToolMain.SetStatusText("Near-Patient Testing: Auditing " & Surname & ", " & Forename)

                    'tree & table info
                    Dim TheNode As New TreeNode

                    ' Included patients start BlueViolet; excluded ones are recoloured DarkGray
                    ' before being placed under TreeExclude.
                    Dim NodeColour As Color = Color.BlueViolet
                    TheNode.ForeColor = NodeColour

                    ' The TreeInfo in Tag carries the patient's identity for the node;
                    ' AllowForceClaim is switched on later only if the patient fails.
                    Dim TreeInfo As New TreeInfo(Surname, Forename, DOB, CHINumber, PatientKey, "Near-Patient Testing")
                    TheNode.Tag = TreeInfo
                    TreeInfo.IsMainNode = True
                    TreeInfo.AllowDebug = True
                    TreeInfo.ToolTipTitle = Surname & ", " & Forename

                    TheNode.Text = TreeInfo.NodeText(AuditDate, "")

                    'do header criteria

                    'find patients readcodes in datatable
                    Dim readCodeTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Copies this patient's rows into a clone, so every later Select for
                    ' completion, high-risk, stopped and diagnosis codes searches only this
                    ' patient's codes.
                    For Each PatientCode As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                        readCodeTable.ImportRow(PatientCode)
                    Next

                    'completion
                    Dim Rows() As DataRow = readCodeTable.Select(ReadCodes.GetWhere("Completed"), "StartDate ASC")
                    ' Rows are in date order, so the first completion strictly after the audit
                    ' date is the one used. A completion after the audit date but before the year
                    ' start sets DateRemoved and OnRegister and excludes the patient. One on or
                    ' after the year start records the same removal but leaves the patient
                    ' included. A completion on or before the audit date is ignored.
                    If Rows.Length > 0 Then
                        For Each ReadCode As DataRow In Rows
                            Dim ReadCodeDate As Date = CType(ReadCode("StartDate"), Date).Date
                            'check if completed
                            If ReadCodeDate > AuditDate Then
                                'completed
                                Dim cmpDate As Date = ReadCodeDate
                                theRow("DateRemoved") = cmpDate
                                onRegister = False
                                theRow("OnRegister") = False

                                'add to tree
                                SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.information, cmpDate.ToString("dd/MM/yyyy") & " - Enhanced Service Complete", _
                                                    "", _
                                                    "", Color.DarkGray, Nothing)
                                'check against year start
                                If cmpDate < SVToolMain.startOfYear Then
                                    include = False
                                End If
                                Exit For 'handle only the first read code
                            End If
                        Next 'readcode
                    End If 'find completion

                    ' Stored so that the tree views, which select Included = True, leave excluded
                    ' patients out.
                    theRow("Included") = include

                    'include patient if met criteria
                    If include Then

                        ' One point each for a recognised high-risk drug start, a script since the
                        ' year start and a diagnosis; only a total of 3 passes.
                        Dim passCount As Integer = 0
                        Dim FirstDone As Boolean = False
                        Dim firstDate As Date
                        ' Stays Nothing, the minimum Date value, when there is no high-risk code;
                        ' the stopped check below compares against Nothing to skip that case.
                        Dim HighRiskStartDate As Date = Nothing

                        'obtain first done
                        Rows = readCodeTable.Select(ReadCodes.GetWhere("HighRisk"), "StartDate DESC")
                        ' Rows are newest first. The most recent high-risk code gives the start
                        ' date and the read code shown in the node, and the drug name comes from
                        ' the newest row whose cleaned name is not empty.
                        If Rows.Length > 0 Then
                            firstDate = CType(Rows(0)("StartDate"), Date).Date
                            HighRiskStartDate = firstDate

                            Dim fdrow As DataRow
                            For Each fdrow In Rows
                                DrugName = CleanDrugName(fdrow("Value"))
                                If Not DrugName = "" Then Exit For
                            Next
                            FirstDone = True
                        End If

                        'add relevant node(s)
                        If FirstDone Then
                            ' A recognised drug earns the point. Other still gets a pass node and
                            ' counts towards Pass High but earns no point, so that patient can
                            ' reach at most 2 and fails unless the claim is forced.
                            If DrugName <> "Drug not specified" Then
                                SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.pass, _
                                HighRiskStartDate.ToString("dd/MM/yyyy") & " - High Risk Treatment Started: " & DrugName, _
                                "Read code: " & Rows(0)("ReadCode"), _
                                "High risk treatment started", Color.DarkGreen, Nothing)
                                counts.Incriment("Pass High")
                                If DrugName = "Other" Then
                                    SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, "Other Near-Patient drug - forced claim required", _
                                    "This claim will need to be forced or the drug name recorded in the free text of the high risk treatment" & vbNewLine & _
                                    "started read code will need to be changed to one of the accepted near-patient drugs.", _
                                    "Other drug", Color.Red, Nothing)
                                    theRow("HighRiskStarted") = "Other"
                                Else
                                    theRow("HighRiskStarted") = "Pass"
                                    passCount += 1
                                End If
                            Else 'drug not specified
                                SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, HighRiskStartDate.ToString("dd/MM/yyyy") & " - High Risk Treatment Started: Drug not recognized", _
                               "A valid near-patient drug name must be entered in the read code comments", _
                               "High risk treatment started", Color.Red, Nothing)
                                theRow("HighRiskStarted") = "Fail"
                            End If
                        Else
                            ' Without a high-risk code the patient is grouped under Not recorded
                            ' in both tree views.
                            DrugName = "Not recorded"

                            'add node here
                            SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, "High risk treatment started - not recorded", _
                                               "Must be recorded at least once", "High risk treatment started", Color.Red, Nothing)
                            'add to fails table
                            SVToolMain.addToFails(MainDataSet, "Near-Patient Testing", "High risk treatment started", "Not recorded, must be recorded at least once", theRow)
                            theRow("HighRiskStarted") = "Fail"
                        End If


                        'check high risk treatment stopeed
                        If HighRiskStartDate <> Nothing Then
                            'find latest high-risk treatment stopped code...
                            Rows = readCodeTable.Select(ReadCodes.GetWhere("Stopped"), "StartDate ASC")
                            ' Stopped codes are in date order, so only the earliest one after the
                            ' start date is shown. It is informational and leaves passCount
                            ' unchanged.
                            For Each readCode As DataRow In Rows
                                Dim readdate As Date = CType(readCode("StartDate"), Date).Date
                                If readdate > HighRiskStartDate Then
                                    SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.information, readdate.ToString("dd/MM/yyyy") & " - High Risk Treatment Stopped", _
                                                       "Read code: " & readCode("ReadCode"), "High Risk Treatment Stopped", Color.DarkGray, Nothing)
                                    Exit For 'handle on one read code cx
                                End If
                            Next
                        End If
                        ' Written for every included patient, including Not recorded, because both
                        ' tree views group and sort by this column.
                        theRow("DrugName") = DrugName


                        'obtain latest script
                        Dim PatientScripts As New DataTable
                        PatientScripts = MainDataSet.Tables("Scripts").Clone
                        ' Same per-patient copy as for read codes, so the Scripts filter and the
                        ' newest-first ordering run on this patient's scripts only.
                        For Each PatientScript As DataRow In MainDataSet.Tables("Scripts").Select("patientkey = '" & PatientKey & "'")
                            PatientScripts.ImportRow(PatientScript)
                        Next
                        Rows = PatientScripts.Select(Scripts, "DateIssued DESC")
                        If Rows.Length > 0 Then 'has script
                            Dim scrDate As Date = CType(Rows(0)("DateIssued"), Date).Date
                            ' Only the newest matching script is tested. If it was issued on or
                            ' after the year start it earns a point; otherwise the fail message
                            ' shows its date. LastScript is written in both cases but stays unset
                            ' when there is no script at all.
                            If scrDate >= SVToolMain.startOfYear Then 'active script
                                SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.pass, scrDate.ToString("dd/MM/yyyy") & " - Active script found", "", "", Color.DarkGreen, Nothing)
                                passCount += 1
                                counts.Incriment("Pass Script")
                                theRow("Script") = "Pass"
                            Else
                                SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, "No active script found since " & _
                                                SVToolMain.startOfYear.ToLongDateString, _
                                                "Last active script on " & scrDate.ToString("dd/MM/yyyy"), _
                                                "Script", Color.Red, Nothing)
                                SVToolMain.addToFails(MainDataSet, "Near-Patient Testing", "Script", "No active script found since " & _
                                SVToolMain.startOfYear.ToLongDateString & ". One is required in the current financial year.", theRow)
                                theRow("Script") = "Fail"
                            End If
                            theRow("LastScript") = scrDate

                        Else 'no script
                            SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, "No active script found", _
                                   "A script is required in the current financial year", "Script", Color.Red, Nothing)
                            SVToolMain.addToFails(MainDataSet, "Near-Patient Testing", "Script", "No active script found. One is required in the current financial year.", theRow)
                            theRow("Script") = "Fail"
                        End If


                        ' Diagnosis has no date limit, so any matching row earns the point; the
                        ' newest one is shown.
                        Rows = readCodeTable.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")
                        If Rows.Length > 0 Then
                            passCount += 1
                            SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.pass, Format(Rows(0)("StartDate"), "dd/MM/yyyy") & _
                            " - Diagnosis: " & ReadCodes.GetDescription(Rows(0)("ReadCode")), "Read code: " & Rows(0)("ReadCode"), _
                            "Diagnosis", Color.DarkGreen, Nothing)
                            theRow("Diagnosis") = "Pass"
                            counts.Incriment("Pass Diag")
                        Else
                            SVToolMain.addNode(TheNode, SVToolMain.TreeIcon.forceClaim, "No diagnosis found", "Diagnosis is required on any date", "Diagnosis", Color.Red, Nothing)
                            SVToolMain.addToFails(MainDataSet, "Near-Patient Testing", "Diagnosis", _
                            "No diagnosis found. Must be recorded at least once on any date.", theRow)
                            theRow("Diagnosis") = "Fail"
                        End If

                        theRow("Points") = passCount
                        ' A recognised drug, a script this year and a diagnosis give 3, which
                        ' passes and adds an export line. A drug cleaned to Other with the same
                        ' script and diagnosis gives 2, which fails.
                        If passCount = 3 Then 'met crtieria
                            'update icon
                            TheNode.ImageIndex = SVToolMain.TreeIcon.pass
                            TheNode.SelectedImageIndex = SVToolMain.TreeIcon.pass
                            counts.Incriment("Passed")
                            ' Exports under ServiceCode with the audit date, described by
                            ' ServiceName plus the drug name.
                            SVToolMain.AddToExport(MainDataSet, theRow, ServiceName & DrugName, ServiceCode, AuditDate, 117.21, 0, 0)
                            theRow("Pass") = True
                        Else
                            ' Setting HasFails lets the fails report open.
                            HasFails = True
                            TheNode.ImageIndex = SVToolMain.TreeIcon.forceClaim
                            TheNode.SelectedImageIndex = SVToolMain.TreeIcon.forceClaim
                            counts.Incriment("Failed")
                            theRow("Pass") = False

                            'make sure force claim is OK
                            TreeInfo.AllowForceClaim = True
                        End If

                        ' The id stored in NodeID is how the tree views find this node again;
                        ' excluded patients get no NodeID and live only under TreeExclude.
                        theRow("NodeID") = nodes.addNode(TheNode)
                    Else 'if not include
                        TheNode.ForeColor = Color.DarkGray
                        TreeExclude.Nodes.Add(TheNode)
                    End If

                Catch ex As Exception
                    'add to unhandled error list
                    Dim strSurname As String = "<invalid surname>"
                    Dim strForename As String = "<invalid forename>"
                    Dim strDOB As String = "<invalid date of birth>"
                    Dim strCHI As String = "<invalid CHI number>"
                    ' Each field is checked for DBNull, and DateOfBirth also for a non-date value,
                    ' because the failure may have come from these very values; placeholders are
                    ' shown otherwise.
                    If Not IsDBNull(theRow("Surname")) Then strSurname = theRow("Surname")
                    If Not IsDBNull(theRow("Forename")) Then strForename = theRow("Forename")
                    If Not IsDBNull(theRow("DateOfBirth")) Then
                        If IsDate(theRow("DateOfBirth")) Then
                            strDOB = CType(theRow("DateOfBirth"), Date).ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(theRow("CHINumber")) Then strCHI = theRow("CHINumber")

                    Dim errNode As New TreeNode
                    errNode.Text = strSurname & "; " & strForename & "; DOB: " & strDOB & "; CHI: " & strCHI
                    ' The exception message becomes the error node's tooltip.
                    errNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(errNode)

                    'remove patient from report
                    theRow("Enabled") = False
                End Try
                ' Progress advances for failed and excluded rows too, so the bar still reaches its
                ' total.
                stepCount += stepIncriment
                worker.ReportProgress(stepCount)

            Next

            Console.WriteLine("Near-Patient Testing patients audited in " & (Now - startTime).ToString)

            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Near-Patient Testing: Audit complete!")

            output.AddSummary("Patients who meet the payment criteria", counts.GetCount("Passed"))
            output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("failed"), True)

            'criteria
            Dim total As Integer = counts.GetCount("Passed") + counts.GetCount("Failed")
            ' Failures per criterion are total minus passes, so 10 scored patients with 7 Pass
            ' Script show 7 passed and 3 failed for scripts. Excluded patients and rows that threw
            ' before scoring are in neither Passed nor Failed, so they are not in total.
            output.AddCriteria("High risk treatment started", counts.GetCount("Pass High"), total - counts.GetCount("Pass High"))
            output.AddCriteria("Near-Patient drug script", counts.GetCount("Pass Script"), total - counts.GetCount("Pass Script"))
            output.AddCriteria("Diagnosis", counts.GetCount("Pass Diag"), total - counts.GetCount("Pass Diag"))

            'payment moved here
            income = Payment * counts.GetCount("Passed")
            output.AddMoney("Total income available for this year", income)

            output.AddMoney("Possible additional unearned income if failing patients pass", Payment * counts.GetCount("failed"), True)

            ' The budget comparison is added only when a budget is set.
            If Not Budget = 0 Then
                output.AddAnnualBudget(income, Budget)
            End If

            output.AddIcon(SVToolMain.TreeIcon.pass, "Passed", "")
            output.AddIcon(SVToolMain.TreeIcon.forceClaim, "Failed", "")

            ' Set once after the loop because the label depends only on the year start.
            TreeExclude.Text = "Patients who completed the enhanced service prior to " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")


        Else 'no patients in table
            ' With no patients, progress stays at 0 and no summary output is built.
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Near-Patient Testing: skipped - no patients found")
        End If

        ' Runs in both branches, so a run with no patients still records zero passes and zero
        ' income.
        SVToolMain.AddToFinancial(MainDataSet, "Near-Patient Testing", counts.GetCount("Passed"), Budget, income)
        ' From here on, createNodes and ToggleErrors start to act.
        AuditState = True
        Return counts.GetCount("passed")
    End Function

    ''' <summary>
    ''' Rebuilds the audit reasoning for one patient as debug criteria. It lists the completion
    ''' found, every high-risk code, every script matching the Scripts filter and every diagnosis,
    ''' each with a note on whether and why it counted. The result is written to the Debug table of
    ''' MainDataSet after all of that patient's audit rows are processed.
    ''' </summary>
    Public Sub DebugPatient(ByVal PatientKey As String)
        Dim startTime As Date = Now

        'obtain a patient
        Dim rows() As DataRow = AuditTable.Select("Patientkey = '" & PatientKey & "'")

        If rows.Length > 0 Then
            Dim patientRow As DataRow
            ' Reassigning rows inside this loop does not change the loop itself, whose enumerator
            ' was taken when it began.
            For Each patientRow In rows

                Dim criteria As ServiceDebug.debugCriteria
                Dim passCriteria As Boolean

                'create the parent
                Dim parent As ServiceDebug.DebugPatient


                'audit begin & main read code info
                Dim dummy As DataTable
                Dim scriptTable As DataTable
                Dim orows() As DataRow
                Dim firstRow As DataRow

                'general
                Dim AuditDate As Date
                Dim auditReadcode As String = patientRow("readcode")

                ' Stays Nothing, with an empty read code, when no completion follows the audit
                ' date.
                Dim completedDate As Date = Nothing
                Dim completedReadcode As String = ""

                'audit date
                AuditDate = CType(patientRow("StartDate"), Date).Date

                'find completed
                dummy = MainDataSet.Tables("ReadCodes").Clone
                orows = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'", "startDate DESC")
                Dim PatientRow2 As DataRow
                For Each PatientRow2 In orows
                    dummy.ImportRow(PatientRow2)
                Next
                ' Same rule as DoAudit: the earliest completion strictly after the audit date.
                rows = dummy.Select(ReadCodes.GetWhere("Completed"), "StartDate ASC")
                If rows.Length > 0 Then
                    For Each firstRow In rows
                        Dim rowDate As Date = CType(firstRow("StartDate"), Date).Date
                        'check completion
                        If rowDate > AuditDate Then
                            completedDate = rowDate
                            completedReadcode = firstRow("ReadCode")
                            Exit For
                        End If
                    Next
                End If

                'create parent details
                parent = NPDebug.addPatient(PatientKey, AuditDate, auditReadcode, completedDate, completedReadcode)

                rows = dummy.Select(ReadCodes.GetWhere("HighRisk"), "StartDate DESC")

                'check high risk treatment started
                criteria = parent.newCriteria("High Risk Treatment Started", ReadCodes.GetWhere("HighRisk"))
                passCriteria = False

                'look at  all high-risk read codes
                Dim hrrow As DataRow
                ' Rows are newest first. The first row marks the criterion passed and gets the
                ' pass note, or the Other note, and every later row is labelled Not most recent.
                For Each hrrow In rows
                    Dim passReason As String = ""
                    Dim drugName As String = CleanDrugName(hrrow("Value"))
                    If passCriteria Then
                        passReason = "Not most recent: " & drugName
                    Else
                        If drugName = "Other" Then
                            passReason = "Pass: Other drug - not an approved drug"
                        Else
                            passReason = "Pass: Most recent entry - " & drugName
                        End If
                        passCriteria = True
                        criteria.passed = True
                    End If

                    criteria.addEvent(hrrow("ReadCode"), CType(hrrow("StartDate"), Date).Date, hrrow("Value"), hrrow("Source"), passReason)

                Next


                'other criteria
                scriptTable = MainDataSet.Tables("Scripts").Clone
                orows = MainDataSet.Tables("Scripts").Select("patientkey = '" & PatientKey & "'")
                For Each PatientScript As DataRow In orows
                    scriptTable.ImportRow(PatientScript)
                Next
                orows = scriptTable.Select(Scripts, "DateIssued DESC")
                criteria = parent.newCriteria("Script", Scripts)
                ' This marks the criterion passed for any script dated from the year start up to
                ' AuditEnd. Other scripts are only noted as falling before the year start or after
                ' AuditEnd.
                For Each PatientScript As DataRow In orows
                    Dim scriptDate As Date = CType(PatientScript("DateIssued"), Date).Date
                    Dim Note As String = ""

                    If scriptDate > SVToolMain.AuditEnd Then
                        Note = "Recorded after audit end"
                    End If

                    'check for year-start
                    If scriptDate >= SVToolMain.startOfYear And scriptDate <= SVToolMain.AuditEnd Then
                        criteria.passed = True
                        Note = "Within current financial year"
                    End If

                    'check for too early script
                    If scriptDate < SVToolMain.startOfYear Then
                        Note = "Recorded before start of financial year"
                    End If

                    criteria.addEvent(PatientScript("BNFCode"), scriptDate, "", "Scripts", Note)
                Next

                criteria = parent.newCriteria("Diagnosis", ReadCodes.GetWhere("Diagnosis"))
                rows = dummy.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")
                passCriteria = False
                ' Only the newest diagnosis gets the pass note; older ones are listed with an
                ' empty note.
                For Each firstRow In rows
                    Dim note As String = ""

                    If Not passCriteria Then
                        note = "Pass: Most recent entry"
                        passCriteria = True
                        criteria.passed = True
                    End If

                    criteria.addEvent(firstRow("ReadCode"), CType(firstRow("StartDate"), Date).Date, "", firstRow("Source"), note)

                Next

            Next


            ' Called once, after every matching audit row has added its criteria.
            NPDebug.fillTable(PatientKey, MainDataSet.Tables("Debug"), True)
        End If
    End Sub

    ''' <summary>
    ''' Maps free text from a high-risk code's Value to a standard drug name. It lower-cases the
    ''' text and tests for generic or alternative name substrings in a fixed order; the first match
    ''' wins and anything unmatched returns Other. For example, "Methotrexate 10mg weekly" becomes
    ''' "methotrexate 10mg weekly" and returns Methotrexate. Text naming both methotrexate and
    ''' sulfasalazine also returns Methotrexate, because that branch is tested first.
    ''' </summary>
    Private Function CleanDrugName(ByVal inputStr As String) As String
        inputStr = inputStr.ToLower

        If inputStr.Contains("azathioprine") Or _
        inputStr.Contains("azothioprine") Or _
        inputStr.Contains("imuran") Then
            Return "Azathioprine"
        ElseIf inputStr.Contains("auranofin") Or _
        inputStr.Contains("ridaura") Then
            Return "Auranofin"
        ElseIf inputStr.Contains("penicillamine") Or _
        inputStr.Contains("distamine") Then
            Return "Penicillamine"
        ElseIf inputStr.Contains("myocrisin") Or _
        inputStr.Contains("aurothiomalate") Then
            Return "Myocrisin"
        ElseIf inputStr.Contains("hydroxychloroquine") Or _
        inputStr.Contains("plaquenil") Then
            Return "Hydroxychloroquine"
        ElseIf inputStr.Contains("ciclosporin") Or _
        inputStr.Contains("neoral") Or _
        inputStr.Contains("sandimmum") Then
            Return "Ciclosporin"
        ElseIf inputStr.Contains("mercaptopurine") Or _
        inputStr.Contains("puri-nethol") Then
            Return "Mercaptopurine"
        ElseIf inputStr.Contains("methotrexate") Then
            Return "Methotrexate"
        ElseIf inputStr.Contains("sulfasalazine") Or _
        inputStr.Contains("sulphasalazine") Or _
        inputStr.Contains("salazopyrin") Then
            Return "Sulfasalazine"
        ElseIf inputStr.Contains("leflunomide") Or _
        inputStr.Contains("arava") Then
            Return "Leflunomide"
        ElseIf inputStr.Contains("mesalazine") Or _
        inputStr.Contains("asacol") Or _
        inputStr.Contains("ipocol") Or _
        inputStr.Contains("mesren") Or _
        inputStr.Contains("pentasa") Or _
        inputStr.Contains("salofalk") Then
            Return "Mesalazine"
        ElseIf inputStr.Contains("balsalazide") Or _
        inputStr.Contains("colazide") Then
            Return "Balsalazide"
        ElseIf inputStr.Contains("darbepoetin alfa") Or _
        inputStr.Contains("aranesp") Then
            Return "Darbepoetin alfa"
        ElseIf inputStr.Contains("interferon beta") Or _
        inputStr.Contains("avonex") Or _
        inputStr.Contains("rebif") Or _
        inputStr.Contains("betaferon") Then
            Return "Interferon beta"
        Else
            Return "Other"
        End If
    End Function

    ''' <summary>
    ''' Shared by the Fails button and menu item. The report is filtered to rows whose Fails.Service
    ''' equals the service name that DoAudit passes to addToFails.
    ''' </summary>
    Private Sub ReportFails(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFails.Click, menuFails.Click
        If HasFails Then
            SVToolMain.ShowFailsReport("TalriVik SV - Near-Patient Testing Fails Report", True, MainDataSet, "{Fails.Service} = 'Near-Patient Testing'")
        Else
            MessageBox.Show("There are no Near-Patient Testing fails to report on.")
        End If
    End Sub

    ''' <summary>
    ''' Binds the payment report to AuditTable, so it shows the result columns DoAudit wrote.
    ''' Practice details, the per-patient fee and AuditEnd are passed in as report parameters.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayment.Click, menuPayment.Click
        Dim newReport As New Reports
        Dim rpt As New hi_NPpayment
        newReport.Text = "TalriVik SV - Near-Patient Testing Payment Report"
        newReport.CrystalReportViewer1.ReportSource = rpt
        rpt.SetDataSource(AuditTable)
        rpt.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        rpt.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        rpt.ParameterFields("Payment").CurrentValues.AddValue(Payment)
        rpt.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        newReport.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the tab tree from stored nodes according to the selected radio button. It then adds
    ''' excluded patients and, if the error menu item is checked, the non-empty error groups. Does
    ''' nothing before an audit has completed.
    ''' </summary>
    Public Sub createNodes()
        If AuditState = True Then
            If radioBtnDrugPass.Checked Then
                groupByPass()
            End If
            If radioBtnDrugAll.Checked Then
                FullList()
            End If

            'exclude
            If TreeExclude.Nodes.Count > 0 Then
                TreeExclude.Collapse()
                Tab.addNode(TreeExclude)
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

    Private Sub groupByPass()
        Tab.clearTree()
        'create tree nodes
        Dim passNode As New TreeNode
        passNode.ImageIndex = SVToolMain.TreeIcon.pass
        passNode.SelectedImageIndex = SVToolMain.TreeIcon.pass

        Dim failNode As New TreeNode
        failNode.ImageIndex = SVToolMain.TreeIcon.forceClaim
        failNode.SelectedImageIndex = SVToolMain.TreeIcon.forceClaim

        ' Only included rows that did not throw are shown. Sorting by drug and then name creates
        ' drug groups in alphabetical order, with patients alphabetical within each group.
        Dim nodeRows() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "DrugName, Surname, Forename, DateOfBirth")

        For Each nodeRow As DataRow In nodeRows
            Dim theNode As TreeNode = nodes.getNode(nodeRow("NodeID"))
            theNode.Collapse()
            ' Patient icons are cleared here because the Passed or Failed parent already shows the
            ' outcome; FullList sets them again.
            theNode.ImageIndex = SVToolMain.TreeIcon.none
            theNode.SelectedImageIndex = SVToolMain.TreeIcon.none

            Dim drugName As String = nodeRow("DrugName")
            Dim parentText As String
            If drugName = "Other" Then
                parentText = "Other (force claim)"
            Else
                parentText = drugName
            End If

            If nodeRow("Pass") Then
                ' Find searches child Name keys, and Add(drugName, parentText) sets the key to the
                ' raw drug name. Each drug therefore gets one group under Passed and one under
                ' Failed, while Other is labelled as needing a force claim.
                Dim childNodes() As TreeNode = passNode.Nodes.Find(drugName, False)
                'find if drug node currently exists
                If childNodes.Length > 0 Then
                    childNodes(0).Nodes.Add(theNode)
                Else
                    'create drug node and add child
                    passNode.Nodes.Add(drugName, parentText)
                    passNode.Nodes(passNode.Nodes.Count - 1).Nodes.Add(theNode)
                End If
            Else
                Dim childnodes() As TreeNode = failNode.Nodes.Find(drugName, False)
                If childnodes.Length > 0 Then
                    childnodes(0).Nodes.Add(theNode)
                Else
                    failNode.Nodes.Add(drugName, parentText)
                    failNode.Nodes(failNode.Nodes.Count - 1).Nodes.Add(theNode)
                End If
            End If
        Next

        If passNode.Nodes.Count > 0 Then
            'update text to include number of patients in that node
            For i = 0 To passNode.Nodes.Count - 1
                passNode.Nodes(i).Text = passNode.Nodes(i).Text & " (" & passNode.Nodes(i).Nodes.Count & ")"
            Next
            ' The top-level number comes from counts rather than from the children.
            passNode.Text = "Passed (" & counts.GetCount("passed").ToString & ")"
            passNode.Expand()
            Tab.addNode(passNode)
        End If

        If failNode.Nodes.Count > 0 Then
            'update text to include number of patients in that node
            For i = 0 To failNode.Nodes.Count - 1
                failNode.Nodes(i).Text = failNode.Nodes(i).Text & " (" & failNode.Nodes(i).Nodes.Count & ")"
            Next
            failNode.Text = "Failed (" & counts.GetCount("failed").ToString & ")"
            failNode.Expand()
            Tab.addNode(failNode)
        End If
    End Sub

    Private Sub FullList()
        Tab.clearTree()
        Dim listNode As New TreeNode("Full List")
        ' The root tooltip shows pass and fail totals, since this view has no Passed or Failed
        ' parents.
        listNode.Tag = TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("Passed") & vbNewLine & "Failed: " & counts.GetCount("Failed"), "")

        Dim nodeRows() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "DrugName, Surname, Forename, DateOfBirth")
        For Each nodeRow As DataRow In nodeRows
            Dim theNode As TreeNode = nodes.getNode(nodeRow("NodeID"))
            theNode.Collapse()

            Dim drugName As String = nodeRow("DrugName")
            Dim parentText As String
            If drugName = "Other" Then
                parentText = "Other (force claim)"
            Else
                parentText = drugName
            End If

            ' Pass or fail shows on each patient's own icon here, restoring what groupByPass
            ' cleared.
            If nodeRow("pass") Then
                theNode.ImageIndex = SVToolMain.TreeIcon.pass
                theNode.SelectedImageIndex = SVToolMain.TreeIcon.pass
            Else
                theNode.ImageIndex = SVToolMain.TreeIcon.forceClaim
                theNode.SelectedImageIndex = SVToolMain.TreeIcon.forceClaim
            End If

            Dim childNodes() As TreeNode = listNode.Nodes.Find(drugName, False)
            'find if drug node currently exists
            If childNodes.Length > 0 Then
                childNodes(0).Nodes.Add(theNode)
            Else
                'create drug node and add child
                listNode.Nodes.Add(drugName, parentText)
                listNode.Nodes(listNode.Nodes.Count - 1).Nodes.Add(theNode)
            End If
        Next

        If listNode.Nodes.Count > 0 Then
            'update text to include number of patients in that node
            For i = 0 To listNode.Nodes.Count - 1
                listNode.Nodes(i).Text = listNode.Nodes(i).Text & " (" & listNode.Nodes(i).Nodes.Count & ")"
            Next
            listNode.Expand()
            Tab.addNode(listNode)
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both radio buttons when the selection moves, so each handler
    ''' rebuilds only for the button becoming checked, giving one rebuild per switch.
    ''' </summary>
    Private Sub radioBtnDrugAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBtnDrugAll.CheckedChanged
        If radioBtnDrugAll.Checked Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnDrugPass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBtnDrugPass.CheckedChanged
        If radioBtnDrugPass.Checked Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' True until DoAudit finds at least one patient row.
    ''' </summary>
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

End Class
