' Audits patients for the near-patient testing enhanced service. The constructor registers the
' trigger code and grouped read codes. DoAudit then walks the rows that FillPatients puts into
' AuditTable, scores three checks (a recognised high-risk drug, a script since startOfYear and a
' diagnosis), writes results back into each row and builds one tree node per patient. createNodes
' and FullList later show those nodes grouped by drug, and ReportRegister and DebugPatient read
' the same AuditTable. DoAudit must run first: it sets AuditState, which ToggleErrors and
' createNodes wait for, and it writes the NodeID, DrugName and Pass columns that FullList reads.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain

Public Class hi_NearPatientTesting

#Region "Variables"
    'tree nodes
    Private TreeExclude As New TreeNode
    ''' <summary>
    ''' Passed to FillPatients in DoAudit; shown or hidden as a group by ToggleErrors and
    ''' createNodes.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Gets one child per AuditTable row whose processing threw in DoAudit, labelled with whatever
    ''' name, birth date and CHI could be read.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    'ReadCodeList
    Protected ReadCodes As New readCodeList

    'output
    Protected output As New outputDisplay

    'Patient selection for service
    Public Const Scripts As String = "BNFCode LIKE '0105%' OR BNFCode LIKE '080103%' OR BNFCode LIKE '080201%' OR BNFCode LIKE '080202%' OR BNFCode LIKE '080204%' OR BNFCode LIKE '090103%' OR BNFCode LIKE '100103%' OR BNFCode LIKE '130503%'"

    ''service constants
    Private Const ServiceName As String = "Near Patient : "
    Private Const ServiceCode As String = "3744"
    ''' <summary>
    ''' Amount per included patient: DoAudit multiplies it by the Included count, not the Passed
    ''' count, so 10 included patients give 10 × 117.21 = 1172.10 whatever their points.
    ''' </summary>
    Private Const Payment As Decimal = 117.21D

    'counts 
    Protected counts As New CountObject("Passed", "Failed", "Pass High", "Pass Script", "Pass Diag", "Included")

    'audit data
    Private AuditState As Boolean
    Protected MainDataSet As DataSet
    ''' <summary>
    ''' DoAudit fills this table and writes per-patient results into its columns; the register
    ''' report, FullList and DebugPatient read them back.
    ''' </summary>
    Protected AuditTable As DataTable

    'End of Year variables
    Private NPDebug As New ServiceDebug("Near-Patient Testing")

    'Service Tab
    Private Tab As ServiceTab
    ''' <summary>
    ''' This button and menuRegister both reach ReportRegister through its Handles clause.
    ''' </summary>
    WithEvents btnRegister As New Button
    Private nodes As New ServiceNodes
    ''' <summary>
    ''' While checked, createNodes rebuilds the drug-grouped Full List.
    ''' </summary>
    WithEvents radioBtnDrugAll As New RadioButton
    'Main menu error display
    Private errorMenu As ToolStripMenuItem
    WithEvents menuRegister As New ToolStripMenuItem("Register")
    ''' <summary>
    ''' Submenu wrapping menuRegister; AddReportMenu attaches this single instance to the caller's
    ''' Reports menu.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Near-Patient Testing", Nothing, menuRegister)

    ''' <summary>
    ''' Starts True in the constructor and becomes False only when DoAudit finds at least one row in
    ''' AuditTable.
    ''' </summary>
    Public ReadOnly Property NoPatients() As Boolean
        'patient finder variable that confirms whether patients have been found and audited
        Get
            Return a_noPatients
        End Get
    End Property
    Private a_noPatients As Boolean
#End Region

    ''' <summary>
    ''' Keeps a reference to the source DataSet, builds the tab, and registers the trigger and
    ''' grouped read codes the audit will query.
    ''' </summary>
    Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        'initialise 
        a_noPatients = True

        'data set
        MainDataSet = source
        ' Clone copies columns and constraints but no rows, so the audit fills its own table and
        ' destTable stays unchanged even though it is passed ByRef.
        AuditTable = destTable.Clone

        'set up tab 
        Tab = New ServiceTab("Near-Patient Testing", treeImages)
        errorMenu = errors

        ' Trigger code behind GetTriggerWhere in DoAudit, which decides which patients enter
        ' AuditTable at all.
        ReadCodes.AddTrigger("9kD..")   'Near patient testing note for shared care has been completed

        '/*************************************************************
        'MapsCodes
        '*************************************************************/


        ReadCodes.Add("Completed", "", 0, "9kD0.")

        ' A HighRisk code marks high-risk treatment started and supplies the drug name from its
        ' Value column; a Stopped code dated after the newest HighRisk code is only reported and
        ' never changes points.
        ReadCodes.Add("HighRisk", "", 0, "66P5.")
        ReadCodes.Add("Stopped", "", 0, "66P6.")

        ' Any Diagnosis code, at any date, satisfies the diagnosis check; the description given
        ' here is what DoAudit shows and stores for the newest match.
        ReadCodes.Add("Diagnosis", "Ulcerative colitis", 0, "J4101")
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
        ReadCodes.Add("Diagnosis", "Other respiratory system diseases", 0, "H5...")

        'add tab
        btnRegister.Text = "Register"
        ' Places the Register button on the tab; its click is handled by ReportRegister.
        Tab.AddReportButtons(btnRegister)

        radioBtnDrugAll.Text = "A-Z List"
        ' Setting Checked here raises CheckedChanged, but createNodes does nothing yet because
        ' AuditState is still False.
        radioBtnDrugAll.Checked = True

    End Sub

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The Contains check means repeated calls add the submenu only once.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub

    Public Function getTab() As TabPage
        Return Tab.GetTab
    End Function

    Sub renderOutput()
        ' Hands the tab to the output object, which holds the summary and money lines DoAudit
        ' added.
        output.render(Tab)
    End Sub

    Public Function GetTriggers() As String()
        Return ReadCodes.GetTriggers(0)
    End Function

    Public Function GetReadCodes() As String()
        Return ReadCodes.GetReadCodes
    End Function

    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    Public ReadOnly Property claims() As Integer
        Get
            ' Number of patients that scored all three points in the audit.
            Return counts.GetCount("Passed")
        End Get
    End Property

    Public ReadOnly Property Included() As Integer
        Get
            Return counts.GetCount("Included")
        End Get
    End Property

    Public ReadOnly Property Fails() As Integer
        Get
            Return counts.GetCount("Failed")
        End Get
    End Property

    ''' <summary>
    ''' Shows (state True) or hides the two error groups, but only once an audit has run; empty
    ''' groups are never added, and each group is collapsed before it is added.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then
                'add error nodes back in if there are any
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.AddNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.AddNode(UnhandledErrors)
                End If
            Else
                'remove error nodes if they are present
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
    ''' Runs the audit on the background worker and returns the passed tally. In order: FillPatients
    ''' loads the trigger patients into AuditTable, each row is scored and given a tree node, then
    ''' the summary, budget and financial lines are written and AuditState is set.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim total As Decimal

        ' Start time used only for the console timing line after the loop.
        Dim started As Date = Now

        'remove unwanted patients from the datatable for speed
        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors, "", False)

        Dim annualBudget As Decimal = ServiceControls.getBudget("NPTesting")
        Dim budget As Decimal = 0
        ' budgetLeft is the figure passed to the summary and to AddToFinancial; when it is zero,
        ' the annual-budget comparison line is left out.
        Dim budgetLeft As Decimal = ServiceControls.getBudget("NPTesting")

        If AuditTable.Rows.Count > 0 Then
            Dim increment As Decimal
            Dim progress As Decimal = 0
            Dim NPTesting As DataRow

            ' Share of the progress bar per patient: with 8 rows each patient adds 12.5, so
            ' progress reaches 100 after the last row. The Count > 0 test above keeps this from
            ' dividing by zero.
            increment = 100 / AuditTable.Rows.Count

            worker.ReportProgress(0)
            ' Set only here, so NoPatients stays True when the trigger search returns nothing.
            a_noPatients = False

            For Each NPTesting In AuditTable.Rows
                ' An exception on one row, such as a DBNull in a field converted below, is caught
                ' so the remaining patients are still audited.
                Try
                    'iterate through the audit list for Near-patient testing and check each patient to see if they fit into the following categories.
                    'holding values for particular patient
                    Dim included As Boolean = True
                    Dim auditOK As Boolean = True


                    Dim drug As String = ""

                    ' Points needed to pass: one each for a recognised high-risk drug, a script
                    ' since startOfYear and a diagnosis.
                    Const numOfCheckpoints As Integer = 3

                    'Get patient information and HC IDs
                    Dim surname As String = StrConv(NPTesting("Surname"), VbStrConv.ProperCase)
                    Dim forename As String = StrConv(NPTesting("Forename"), VbStrConv.ProperCase)
                    Dim dob As Date = NPTesting("DateOfBirth")
                    Dim chi As String = ""
                    ' Only CHI is null-checked; a DBNull in surname, forename, birth date,
                    ' StartDate, Readcode, PatientKey or SeenByClinicianCode fails its conversion
                    ' and sends the row to the Catch block.
                    If Not IsDBNull(NPTesting("CHINumber")) Then chi = NPTesting("CHINumber")
                    ' The trigger row's date with the time dropped; completion codes are compared
                    ' against it.
                    Dim enhanced As Date = CDate(NPTesting("StartDate")).Date
                    Dim DMARDcode As String = NPTesting("Readcode")
                    Dim patientKey As String = NPTesting("PatientKey")
                    Dim code As String = NPTesting("SeenByClinicianCode")

                    'Set up HEADER node for this patient.
                    SetStatusText("Near-Patient Testing: Auditing " & surname & ", " & forename)
                    Dim headerNode As New TreeNode
                    headerNode.ForeColor = Color.BlueViolet
                    Dim HeaderInfo As New TreeInfo(surname, forename, dob, chi, patientKey, "Near-Patient Testing")
                    headerNode.Tag = HeaderInfo
                    HeaderInfo.IsMainNode = True
                    HeaderInfo.AllowDebug = True
                    HeaderInfo.AllowForceClaim = False
                    HeaderInfo.ToolTipTitle = surname & ", " & forename
                    ' Depending on the outcome, the finished node is later stored in nodes or
                    ' TreeExclude.
                    headerNode.Text = HeaderInfo.NodeText(enhanced, "")

                    'Process: Has the patient completed Enhanced Service
                    Dim dateRemoved As Date
                    ' Copies only this patient's ReadCodes rows into a table with the same
                    ' columns, so the group queries below scan a few rows instead of the whole
                    ' table.
                    Dim service As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    Dim rows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                    For Each row As DataRow In rows
                        service.ImportRow(row)
                    Next

                    Dim criteria() As DataRow
                    ' Oldest first, so the first Completed code dated strictly after enhanced is
                    ' the one used; Completed codes on or before enhanced are ignored.
                    criteria = service.Select(ReadCodes.GetWhere("Completed"), "StartDate ASC")
                    If criteria.Length > 0 Then
                        For Each review As DataRow In criteria
                            Dim completedDate As Date = CDate(review("StartDate")).Date
                            If completedDate > enhanced Then
                                dateRemoved = completedDate
                                NPTesting("DateRemoved") = dateRemoved
                                auditOK = False
                                NPTesting("OnRegister") = False
                                AddNode(headerNode, TreeIcon.Info, dateRemoved.ToString("dd/MM/yyyy") & " - Enhanced Service Complete", "", "", Color.DarkGray, Nothing)
                                ' A completion dated after enhanced but on or after startOfYear
                                ' still sets DateRemoved and clears OnRegister, yet the patient
                                ' stays included and is scored.
                                If dateRemoved < startOfYear Then
                                    'accounts for patients who have completed enhanced service before the audit start date and are on the list that is not audited as they do not have data for last returning year data.
                                    included = False
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    'if the patient has not completed the service then check it
                    NPTesting("Included") = included
                    ' Excluded rows get no points, counts or NodeID, so FullList's Included = True
                    ' filter leaves them out.
                    If included Then

                        counts.Incriment("Included")

                        'keeps track of number of points awarded for this patient
                        Dim pts As Integer = 0
                        'Indicates that a diagnosis is present if true
                        Dim hasStarted As Boolean = False
                        'Holds the last date a Near-Patient Testing drug started
                        Dim lastStarted As Date = Nothing


                        'process: Has the patient started/stopped/restartedNEAR-PATIENT combination treatment in the financial year prior to the audit start date
                        'get dates of first NEAR-PATIENT treatment started and stopped for this financial year.
                        criteria = service.Select(ReadCodes.GetWhere("HighRisk"), "StartDate DESC")

                        ' HighRisk rows are newest first, so lastStarted is the most recent start
                        ' date.
                        If criteria.Length > 0 Then
                            lastStarted = CDate(criteria(0)("StartDate")).Date

                            ' The drug comes from the first row whose cleaned Value is non-empty;
                            ' a DBNull Value fails the String conversion and the row falls to the
                            ' Catch block.
                            For Each High As DataRow In criteria
                                drug = CleanDrugName(High("Value"))
                                If drug <> "" Then Exit For
                            Next
                            'ensures that Near-Patient testing note has been recorded.
                            hasStarted = True
                        End If
                        If hasStarted Then
                            ' A drug cleaned to Other is shown and flagged but earns no point, so
                            ' a patient on an unlisted drug can reach at most 2 of 3 and fails.
                            If drug <> "Drug not specified" Then
                                'If Near-Patient testing note has been recorded and a acapted drug name has been entered.
                                AddNode(headerNode, TreeIcon.Info, lastStarted.ToString("dd/MM/yyyy") & " - High Risk Treatment Started: " & drug, "Read code: " & criteria(0)("ReadCode"), "High risk treatment started", Color.DarkGreen, Nothing)
                                counts.Incriment("Pass High")
                                If drug = "Other" Then
                                    'add node warning that an Accepted Near-Patient Testing drug is not listed in the read code table and that it should be updated.
                                    AddNode(headerNode, TreeIcon.Info, "Other Near-Patient drug", "Currently on a drug other than those on the list of accepted drugs.", "Other drug", Color.Red, Nothing)
                                    NPTesting("HighRiskStarted") = "Other"
                                    'Note: The "Other" Near-PATIENT TESTING DRUG STARTED should not be included in the score of the near-patient testing note service.                                        
                                Else
                                    NPTesting("HighRiskStarted") = "Pass"
                                    pts += 1
                                End If
                            Else
                                'note been recorded but no valid drug has been entered in the comments line of the note line.
                                AddNode(headerNode, TreeIcon.Info, lastStarted.ToString("dd/MM/yyyy") & " - High Risk Treatment Started: Drug not recognised", "No valid/recognised near-patient drug name entered in the read code comments", "High risk treatment started", Color.Red, Nothing)
                                NPTesting("HighRiskStarted") = "Fail"
                            End If
                        Else
                            'never been recorded
                            drug = "Not recorded"
                            ' With no HighRisk code, DrugName becomes Not recorded, which FullList
                            ' then uses as its own drug group.
                            AddNode(headerNode, TreeIcon.Info, "High risk treatment started - not recorded", "Has never been recorded", "High risk treatment started", Color.Red, Nothing)
                            NPTesting("HighRiskStarted") = "Fail"
                        End If
                        ' lastStarted keeps the Date default unless a HighRisk code was found, so
                        ' the stop check runs only for patients with a start.
                        If lastStarted <> Nothing Then
                            criteria = service.Select(ReadCodes.GetWhere("Stopped"), "StartDate ASC")
                            For Each Stopped As DataRow In criteria    'Has NEAR-PATIENT been stopped again?
                                Dim lastStop As Date = CDate(Stopped("StartDate")).Date
                                ' Oldest first, so the first stop after the latest start is
                                ' reported; stops before that start are skipped.
                                If lastStop > lastStarted Then
                                    ' stopped after it was started for this time
                                    'Add node to patient selection tree.
                                    AddNode(headerNode, TreeIcon.Info, lastStop.ToString("dd/MM/yyyy") & " - High Risk Treatment Stopped", "Read code: " & Stopped("ReadCode"), "High Risk Treatment Stopped", Color.DarkGray, Nothing)
                                    Exit For
                                End If
                            Next
                        End If
                        ' Stored for the register report and for FullList grouping.
                        NPTesting("DrugName") = drug

                        'process: Has patient had a prescription within the previous financial year
                        Dim script As Date
                        ' Same per-patient narrowing as the ReadCodes copy, applied to Scripts
                        ' before the BNF filter.
                        Dim dt As DataTable = MainDataSet.Tables("Scripts").Clone
                        rows = MainDataSet.Tables("Scripts").Select("patientkey = '" & patientKey & "'")
                        For Each row As DataRow In rows
                            dt.ImportRow(row)
                        Next

                        criteria = dt.Select(Scripts, "DateIssued DESC")
                        If criteria.Length > 0 Then
                            'Date of latest active prescritpion
                            script = CDate(criteria(0)("DateIssued")).Date

                            ' Only the newest matching script counts: issued on startOfYear itself
                            ' it passes; issued the day before, the check fails and that date is
                            ' shown.
                            If script >= startOfYear Then
                                AddNode(headerNode, TreeIcon.Info, script.ToString("dd/MM/yyyy") & " - Active script found", "", "", Color.DarkGreen, Nothing)
                                pts += 1
                                counts.Incriment("Pass Script")
                                NPTesting("Script") = "Pass"
                            Else
                                AddNode(headerNode, TreeIcon.Info, "No active script found in the current financial year", "Last active script on " & script.ToString("dd/MM/yyyy"), "Script", Color.Red, Nothing)
                                NPTesting("Script") = "Fail"
                            End If
                            NPTesting("LastScript") = script
                        Else
                            'never had a script
                            'Add node to patient selection tree.
                            AddNode(headerNode, TreeIcon.Info, "No active script found", "No active script found", "Script", Color.Red, Nothing)
                            NPTesting("Script") = "Fail"
                        End If

                        'does the patient have an appropriate diagnosis?
                        'look for DMARD, codes have been lumped together.
                        criteria = service.Select(ReadCodes.GetWhere("Diagnosis"), "StartDate DESC")
                        ' Only presence matters; the newest diagnosis is shown and its description
                        ' stored.
                        If criteria.Length > 0 Then
                            pts += 1
                            'Add node to patient selection tree.
                            AddNode(headerNode, TreeIcon.Info, Format(criteria(0)("StartDate"), "dd/MM/yyyy") & " - Diagnosis: " & ReadCodes.GetDescription(criteria(0)("ReadCode")), "Read code: " & criteria(0)("ReadCode"), "Diagnosis", Color.DarkGreen, Nothing)
                            NPTesting("Diagnosis") = "Pass"
                            NPTesting("DiagnosisReadcode") = ReadCodes.GetDescription(criteria(0)("ReadCode"))
                            counts.Incriment("Pass Diag")
                        Else
                            'never had it
                            'Add node to patient selection tree.
                            AddNode(headerNode, TreeIcon.Info, "No diagnosis found", "Has never been recorded", "Diagnosis", Color.Red, Nothing)
                            NPTesting("Diagnosis") = "Fail"
                        End If

                        NPTesting("Points") = pts

                        ' Pass needs all three points; for example, a recognised drug and a
                        ' current script with no diagnosis gives 2 and counts as Failed.
                        If pts = numOfCheckpoints Then
                            'patient has passed
                            headerNode.ImageIndex = 0
                            headerNode.SelectedImageIndex = 0
                            counts.Incriment("Passed")
                            ' In a year-end audit, passing and failing patients alike are exported
                            ' under the service name plus drug.
                            If YearEndAudit Then AddToExport(MainDataSet, NPTesting, ServiceName & drug, "", enhanced, "0", 0, 0)
                            NPTesting("Pass") = True
                        Else
                            If YearEndAudit Then AddToExport(MainDataSet, NPTesting, ServiceName & drug, "", enhanced, "0", 0, 0)
                            headerNode.ImageIndex = 0
                            headerNode.SelectedImageIndex = 0
                            counts.Incriment("Failed")
                            NPTesting("Pass") = False
                        End If

                        ' NodeID is the key FullList uses to fetch this node again from nodes.
                        NPTesting("NodeID") = nodes.addNode(headerNode)

                    Else
                        ' Excluded patients are listed only if their completion falls within the
                        ' year before startOfYear; older completions produce no node.
                        If dateRemoved >= startOfYear.AddYears(-1) Then
                            headerNode.ForeColor = Color.BlueViolet
                            TreeExclude.Nodes.Add(headerNode)
                        End If
                    End If
                Catch ex As Exception
                    ' Placeholders stand in for any field that is null or, for the birth date, not
                    ' a date, so the error node always gets a label.
                    Dim surname As String = "<invalid surname>"
                    Dim forename As String = "<invalid forename>"
                    Dim dob As String = "<invalid date of birth>"
                    Dim chi As String = "<invalid CHI number>"
                    If Not IsDBNull(NPTesting("Surname")) Then
                        surname = NPTesting("Surname")
                    End If
                    If Not IsDBNull(NPTesting("Forename")) Then
                        forename = NPTesting("Forename")
                    End If
                    If Not IsDBNull(NPTesting("DateOfBirth")) Then
                        If IsDate(NPTesting("DateOfBirth")) Then
                            Dim TempDOB As Date = NPTesting("DateOfBirth")
                            dob = TempDOB.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(NPTesting("CHINumber")) Then
                        chi = NPTesting("CHINumber")
                    End If

                    'Create the header node and then attach the debug info as a tag.
                    Dim headerNode As New TreeNode
                    headerNode.Text = surname & "; " & forename & "; DOB: " & dob & "; CHI: " & chi
                    ' The exception message becomes the node's tooltip.
                    headerNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")

                    UnhandledErrors.Nodes.Add(headerNode)

                    'disable the row in the table so it is not included in any reports.
                    NPTesting("Enabled") = False
                End Try

                ' Progress advances after error rows too, so the bar still reaches the end.
                progress += increment
                worker.ReportProgress(progress)
            Next
            Console.WriteLine("Near-Patient Testing patients audited in " & (Now - started).ToString)
            ' Reports 100 explicitly regardless of the accumulated Decimal total.
            worker.ReportProgress(100)

            SetStatusText("Near-Patient Testing: Audit complete!")

            output.AddSummary("Enhanced Service Register")

            output.AddSummary("Number of patients on the register during this financial year", counts.GetCount("Included"))
            ' Payment is per included patient, not per pass; total is compared with budgetLeft
            ' only when that is non-zero, and is passed to AddToFinancial.
            total = counts.GetCount("Included") * Payment
            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", budgetLeft)
            If budgetLeft <> 0 Then output.AddAnnualBudget(total, budgetLeft)

            'setup tab
            TreeExclude.Text = "Patients who completed the enhanced service prior to " & startOfYear.ToString("dd/MM/yyyy")
        Else
            ' With no trigger patients, total stays 0 and the AddToFinancial call below records
            ' zero included.
            worker.ReportProgress(0)
            SetStatusText("Near-Patient Testing: skipped - no patients found")
        End If

        'output count/budget
        AddToFinancial(MainDataSet, "Near-Patient Testing", counts.GetCount("Included"), budgetLeft, total)

        ''complete
        AuditState = True

        ' AuditState, set just above even when no patients were found, is what lets createNodes
        ' and ToggleErrors act afterwards.
        Return counts.GetCount("passed")
    End Function

    ''' <summary>
    ''' Lower-cases the text and tests each drug's generic spelling, common misspellings and trade
    ''' names as substrings, returning the first match in the order written. Text naming two listed
    ''' drugs returns whichever comes first, and text matching nothing, including an empty string,
    ''' returns Other.
    ''' </summary>
    Private Function CleanDrugName(ByVal inputStr As String) As String
        'Take existing drug name from the readcode table and reduce it down.
        '  If items have been added to the near-patient drug list then this function needs to be amended - this function also helps on data entry errors easier to maintain.
        inputStr = inputStr.ToLower
        If inputStr.Contains("azathioprine") _
            Or inputStr.Contains("azothioprine") _
            Or inputStr.Contains("imuran") _
            Then Return "Azathioprine"
        If inputStr.Contains("auranofin") _
            Or inputStr.Contains("ridaura") _
             Then Return "Auranofin"
        If inputStr.Contains("penicillamine") _
            Or inputStr.Contains("distamine") _
             Then Return "Penicillamine"
        If inputStr.Contains("myocrisin") _
            Or inputStr.Contains("aurothiomalate") _
             Then Return "Myocrisin"
        If inputStr.Contains("hydroxychloroquine") _
            Or inputStr.Contains("plaquenil") _
            Then Return "Hydroxychloroquine"
        If inputStr.Contains("ciclosporin") _
            Or inputStr.Contains("neoral") _
            Or inputStr.Contains("sandimmum") _
            Then Return "Ciclosporin"
        If inputStr.Contains("mercaptopurine") _
            Or inputStr.Contains("puri-nethol") _
            Then Return "Mercaptopurine"
        If inputStr.Contains("methotrexate") _
            Then Return "Methotrexate"
        If inputStr.Contains("sulfasalazine") _
          Or inputStr.Contains("sulphasalazine") _
          Or inputStr.Contains("salazopyrin") _
          Then Return "Sulfasalazine"
        If inputStr.Contains("leflunomide") _
            Or inputStr.Contains("arava") _
            Then Return "Leflunomide"
        If inputStr.Contains("mesalazine") _
            Or inputStr.Contains("mezavant") _
            Or inputStr.Contains("asacol") _
            Or inputStr.Contains("ipocol") _
            Or inputStr.Contains("mesren") _
            Or inputStr.Contains("pentasa") _
            Or inputStr.Contains("salofalk") _
            Then Return "Mesalazine"
        If inputStr.Contains("balsalazide") _
            Or inputStr.Contains("colazide") _
            Then Return "Balsalazide"
        If inputStr.Contains("darbepoetin alfa") _
             Or inputStr.Contains("aranesp") _
             Then Return "Darbepoetin alfa"
        If inputStr.Contains("interferon beta") _
            Or inputStr.Contains("avonex") _
            Or inputStr.Contains("rebif") _
            Or inputStr.Contains("betaferon") _
            Or inputStr.Contains("extavia") _
            Then Return "Interferon beta"
        ' DoAudit treats Other as an unlisted drug that earns no point.
        Return "Other"
    End Function

    ''' <summary>
    ''' Opens a new non-modal report window bound to AuditTable, so it shows whatever DoAudit has
    ''' written so far; practice name, practice code and audit end are passed as report parameters.
    ''' </summary>
    Private Sub ReportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRegister.Click, btnRegister.Click
        Dim MainForm As New Reports
        Dim Report As New hi_NPTregister

        MainForm.Text = "EScro SV - Near-Patient Testing Register Report"

        ' The viewer gets the report first; its data source and parameters are still set before
        ' Show.
        MainForm.CrystalReportViewer1.ReportSource = Report
        Report.SetDataSource(AuditTable)
        Report.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        Report.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        Report.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)


        MainForm.Show()

    End Sub

    ''' <summary>
    ''' Order matters: FullList clears the tree, so it runs before the excluded and error groups are
    ''' added; with the radio button unchecked, the tree is not cleared here.
    ''' </summary>
    Public Sub createNodes()
        'create nodes in the service tab
        If AuditState Then
            'Add drug nodes if "A-Z" option is selected.
            If radioBtnDrugAll.Checked Then FullList()
            'Add patients excluded nodes
            If TreeExclude.Nodes.Count > 0 Then
                ' Collapsed before adding so the group appears folded.
                TreeExclude.Collapse()
                Tab.AddNode(TreeExclude)
            End If
            'Add Error Nodes 
            If errorMenu.Checked = True Then
                'add error nodes back in if there are any
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.AddNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.AddNode(UnhandledErrors)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from AuditTable: rows that are Included and Enabled, sorted by drug and
    ''' then name, go under one child per DrugName, and each child's text gets its patient count.
    ''' For example, three methotrexate rows give a child reading Methotrexate (3).
    ''' </summary>
    Private Sub FullList()
        'creates nodes.
        Dim drug As String
        Dim parent As String
        Dim node As TreeNode
        Tab.clearTree()
        ' A new root on each call means counts are appended to fresh text and never doubled on a
        ' rebuild.
        Dim Medicine As New TreeNode("Full List")

        Dim Z As DataRow() = AuditTable.Select("Included = True AND Enabled = True", "DrugName, Surname, Forename, DateOfBirth")
        For Each row As DataRow In Z
            ' Reuses the node DoAudit stored under this row's NodeID instead of building a new
            ' one.
            node = nodes.getNode(CType(row("NodeID"), Integer))
            node.Collapse()

            drug = CStr(row("DrugName"))
            If drug = "Other" Then
                parent = "Other"
            Else
                parent = drug
            End If

            If CBool(row("Pass")) = True Then
                node.ImageIndex = 0
                node.SelectedImageIndex = 0
            Else
                node.ImageIndex = 0
                node.SelectedImageIndex = 0
            End If

            ' Find with False searches only Medicine's direct children by Name, which
            ' Nodes.Add(drug, parent) sets to the drug, so every row with the same DrugName lands
            ' under one child.
            Dim n As TreeNode() = Medicine.Nodes.Find(drug, False)
            If n.Length > 0 Then
                n(0).Nodes.Add(node)
            Else
                Medicine.Nodes.Add(drug, parent)
                Medicine.Nodes(Medicine.Nodes.Count - 1).Nodes.Add(node)
            End If
        Next

        If Medicine.Nodes.Count > 0 Then
            For x As Integer = 0 To Medicine.Nodes.Count - 1
                Medicine.Nodes(x).Text = Medicine.Nodes(x).Text & " (" & Medicine.Nodes(x).Nodes.Count & ")"
            Next
            Medicine.Expand()    'this has to be done to make sure that nodes are 'initialized' so the count being passed as part of the text works properly
            Tab.AddNode(Medicine)
        End If
    End Sub

    Private Sub radioBtnDrugAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnDrugAll.CheckedChanged
        ' Only checking triggers a rebuild; unchecking leaves the tree as it is.
        If radioBtnDrugAll.Checked = True Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the completion check for one patient, records the results in NPDebug, then writes
    ''' them into the Debug table. Each AuditTable row is checked against its own StartDate, and if
    ''' the patient has no rows, nothing is written.
    ''' </summary>
    Public Sub DebugPatient(ByVal PatientKey As String)
        Dim Started As Date = Now
        Dim E As DataRow()
        'For each row in audittable load into debug table
        E = AuditTable.Select("Patientkey = '" & PatientKey & "'")

        If E.Length > 0 Then
            Dim result As ServiceDebug.DebugPatient

            For Each PatientRow As DataRow In E

                Dim completedDate As Date = Nothing
                Dim completedReadcode As String = ""
                Dim found As Boolean = False
                Dim startDay As Date = CDate(PatientRow("StartDate")).Date
                Dim readcode As String = PatientRow("Readcode")

                Dim service As DataTable = MainDataSet.Tables("ReadCodes").Clone
                ' The DESC order here does not affect the result, because the Completed rows are
                ' reselected oldest first below.
                Dim rows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'", "startDate DESC")
                For Each row As DataRow In rows
                    service.ImportRow(row)
                Next
                Dim criteria() As DataRow = service.Select(ReadCodes.GetWhere("Completed"), "StartDate ASC")
                If criteria.Length > 0 Then
                    For Each row As DataRow In criteria
                        Dim completedOn As Date = CDate(row("StartDate")).Date
                        ' Strictly later, as in DoAudit: a Completed code on the same day as the
                        ' trigger date is not counted.
                        If completedOn > startDay Then
                            'new code was found that was further on in the financial year than the initial visit.
                            completedDate = completedOn
                            completedReadcode = row("ReadCode")
                            Exit For
                        End If
                    Next
                End If

                ' One debug entry is added per AuditTable row for the patient. With no later
                ' Completed code, completedDate stays at its minimum value and completedReadcode
                ' stays empty.
                result = NPDebug.addPatient(PatientKey, startDay, readcode, completedDate, completedReadcode)
            Next

            ' Runs once, after all of the patient's rows have been added.
            NPDebug.fillTable(PatientKey, MainDataSet.Tables("Debug"), True)
        End If
    End Sub


End Class
