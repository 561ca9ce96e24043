Imports EScroSVNew

Public Class hi_AntiCoagulation


    Const Payment As Double = 117.21
    Const PaymentFullCare As Double = Nothing
    Const PaymentSharedCare As Double = Nothing
    Const PaymentDomiciliary As Double = Nothing
    Const ServiceName As String = "Anti-Coag Monitoring"
    Const ServiceCode As String = "3722"
    ''' <summary>
    ''' The quotes are part of the value so it can go straight into a DataTable filter after Like.
    ''' </summary>
    Public Const Scripts As String = "'0208%'"

    Private TreeStopped As New TreeNode
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    Private AuditState As Boolean = False

    Protected counts As New EScroSVNew.CountObject("Passed", "Failed", "NoCare Fail", "NoCare Pass", "Stopped", "OnRegister", "PassHighRisk", "PassStart", "PassScript", "PassINR", "PassDur", "PassDiag", "PassRec", "TotalDomic", "Included")
    Protected ReadCodes As New EScroSVNew.readCodeList

    Private output As New EScroSVNew.outputDisplay
    Private Tab As EScroSVNew.ServiceTab

    Private WithEvents btnRegister As New System.Windows.Forms.Button
    Private nodes As New EScroSVNew.ServiceNodes
    Private WithEvents radioBtnFullList As New System.Windows.Forms.RadioButton
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuRegister As New System.Windows.Forms.ToolStripMenuItem("Register")
    Private menuReports As New ToolStripMenuItem("Anti-Coagulation", Nothing, menuRegister)

    Private antiCoagDebug As New EScroSVNew.ServiceDebug("AntiCoag")
    ''' <summary>
    ''' Stays True unless the audit table has rows when DoAudit runs.
    ''' </summary>
    Private a_noPatients As Boolean = True

    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab()
        End Get
    End Property

    Public Sub renderOutput()
        output.render(Me.Tab)
    End Sub

    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeimages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' Clone copies only the schema. The caller's table is left empty, and FillPatients fills
        ' this copy.
        AuditTable = destTable.Clone
        Me.Tab = New EScroSVNew.ServiceTab("Anti-Coagulation", treeimages)

        errorMenu = errors

        'Initialise the readcode list object
        'triggers go in before anything else
        ReadCodes.AddTrigger("9k2..")

        'add the read codes by group
        ReadCodes.Add("service", "start", 1, "9k2..")
        ReadCodes.Add("service", "stop", 2, "9k20.")

        'start audit
        ReadCodes.Add("Started", "", 0, "66Q6.")
        'stopped
        ReadCodes.Add("Stopped", "", 0, "66Q5.")


        ReadCodes.Add("Care", "Primary Care", 1, "66P7.")
        ReadCodes.Add("Care", "Shared Care", 0, "66P8.")

        ReadCodes.Add("TargetINR", "", 0, "66Q7.")
        ReadCodes.Add("Duration", "", 0, "66QZ.")

        'diagnosis
        ReadCodes.Add("Diagnosis", "prosthetic mitral valve", 0, "79102", "79103")
        ReadCodes.Add("Diagnosis", "prosthetic aortic valve", 0, "79112", "79113")
        ReadCodes.Add("Diagnosis", "prosthetic tricuspid valve", 0, "79122", "79123")
        ReadCodes.Add("Diagnosis", "prosthetic pulmonary valve", 0, "79132", "79133")
        ReadCodes.Add("Diagnosis", "Replacement heart valve", 0, "79142", "79143")
        ReadCodes.Add("Diagnosis", "External resuscitation", 0, "7L1H.")
        ReadCodes.Add("Diagnosis", "External cardioversion", 0, "7L1H1")
        ReadCodes.Add("Diagnosis", "Other reason", 0, "8BG7.")
        ReadCodes.Add("Diagnosis", "Thrombophilia", 0, "D30A.")
        ReadCodes.Add("Diagnosis", "Coagulation defect", 0, "D30z.")
        ReadCodes.Add("Diagnosis", "Retinal vascular occlusion", 0, "F423.")
        ReadCodes.Add("Diagnosis", "Mitral valve diseases", 0, "G11..")
        ReadCodes.Add("Diagnosis", "Mitral stenosis", 0, "G110.")
        ReadCodes.Add("Diagnosis", "Coronary artery operations NOS", 0, "792z.")
        ReadCodes.Add("Diagnosis", "Rheumatic aortic valve disease", 0, "G12..")
        ReadCodes.Add("Diagnosis", "Rheumatic aortic stenosis", 0, "G120.")
        ReadCodes.Add("Diagnosis", "Mural thrombosis", 0, "G30A.")
        ReadCodes.Add("Diagnosis", "Pulmonary embolism", 0, "G401.")
        ReadCodes.Add("Diagnosis", "post op PE", 0, "G4010")
        ReadCodes.Add("Diagnosis", "Valvular heart disease", 0, "G54z5")
        ReadCodes.Add("Diagnosis", "Cardiomyopathy", 0, "G55z.", "G55..")
        ReadCodes.Add("Diagnosis", "Atrial fibrillation and flutter", 0, "G573.", "G573z")
        ReadCodes.Add("Diagnosis", "Atrial fibrillation", 0, "G5730")
        ReadCodes.Add("Diagnosis", "Atrial flutter", 0, "G5731")
        ReadCodes.Add("Diagnosis", "Deep vein thromb lower limb", 0, "G801.", "G801D")
        ReadCodes.Add("Diagnosis", "Embolus/thrombosis NOS", 0, "G82z.")
        ReadCodes.Add("Diagnosis", "DVT antenatal", 0, "L41..", "L413.")
        ReadCodes.Add("Diagnosis", "DVT postnatal", 0, "L414.")
        ReadCodes.Add("Diagnosis", "Antiphospholipid syndrome", 0, "N006.")
        ReadCodes.Add("Diagnosis", "post op DVT", 0, "SP122")
        ReadCodes.Add("Diagnosis", "prosthetic heart valve", 0, "ZV45H")
        ReadCodes.Add("Diagnosis", "Nephrotic syndrome", 0, "K01%")
        ReadCodes.Add("Diagnosis", "Paroxysmal atrial fibrillation", 0, "G5732")

        ReadCodes.Add("TherapyRec", "", 0, "67P3.")

        ReadCodes.Add("Domiciliary", "", 0, "8HLT.")

        'add buttons to the report tab
        btnRegister.Text = "Register"
        Tab.AddReportButtons(btnRegister)

    End Sub
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' Keeps the menu from being added twice when this is called more than once.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub
    Public ReadOnly Property GetTriggers() As String()
        Get
            Return ReadCodes.GetTriggers(0)
        End Get
    End Property

    Public ReadOnly Property GetReadCodes() As String()
        Get
            Return ReadCodes.GetReadCodes()
        End Get
    End Property
    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    Public ReadOnly Property Claims() As Integer
        Get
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
    Public ReadOnly Property NoCarePass() As Integer
        Get
            Return counts.GetCount("NoCare Pass")
        End Get
    End Property
    Public ReadOnly Property NoCareFail() As Integer
        Get
            Return counts.GetCount("NoCare Fail")
        End Get
    End Property
    Public ReadOnly Property DomicillaryVisits() As Integer
        Get
            Return counts.GetCount("TotalDomic")
        End Get
    End Property


    Public Sub ToggleErrors(ByVal state As Boolean)
        ' Does nothing until an audit has run. Only error groups that have entries are added or
        ' removed.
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
                If TriggerErrors.Nodes.Count > 0 Then Tab.removeNode(TriggerErrors)
                If UnhandledErrors.Nodes.Count > 0 Then Tab.removeNode(UnhandledErrors)
            End If
        End If
    End Sub

    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim AuditStart As Date = Now
        Dim SingleAuditSize As Decimal
        Dim FullBudget As Decimal = 0
        Dim QuarterlyBudget As Decimal = 0
        Dim QuarterlyGap As Decimal = 0
        Dim SharedCarePrice As Decimal = 0
        Dim DomicillaryPrice As Decimal = 0

        FullBudget = SVToolMain.ServiceControls.getBudget("AntiCoag")

        'First, show patients...
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere(), MainDataSet, worker, False, TriggerErrors, "", False)

        Dim looper As DataRow
        Dim SurnameAudit As String
        Dim ForenameAudit As String
        Dim DOBAudit As Date
        Dim CHINumberAudit As String
        Dim StartDateAudit As Date
        Dim readcodeAudit As String
        Dim PatientKey As String
        Dim AuditNotes As String
        Dim points As Double
        Dim pass As Boolean = False
        Dim NodeName As System.Windows.Forms.TreeNode
        Dim NodeData As EScroSVNew.TreeInfo
        Dim pointsTest As Integer
        Dim readcodedata() As DataRow
        Dim readcoderow As DataRow
        Dim OnRegister As Boolean
        Dim EndDate As Date
        Dim earlyReadCode As String
        Dim auditCriteria As Boolean
        Dim serviceEndDate As Date
        Dim PeriodStart As Date
        Dim LabelDate As Date
        Dim EarlyLabelData As Date
        Dim endDiv As Date
        'variables for bnf audit algorythm
        Dim TempScripts As DataTable
        Dim i As Decimal            'percentage value per patient
        Dim scriptResult As result
        Dim TreeStoppedNode As TreeNode
        'Domicilliracy visits
        Dim DomDate As Date
        Dim VisitDate As Date
        Dim DomVisits As Integer
        Dim TreeDom As TreeNode
        Dim errorSurname As String
        Dim errorForename As String
        Dim testDate As Date
        Dim errorDob As String
        Dim errorCHI As String

        If AuditTable.Rows.Count > 0 Then
            ' Gives the share of progress per patient. For example, 8 patients give 12.5 each.
            ' With 3 patients each share is 33.33..., so the running total stays just under 100,
            ' which is why 100 is reported after the loop.
            i = 100 / AuditTable.Rows.Count
            SingleAuditSize = 0
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Anti-Coagulation: Beginning Audit")
            a_noPatients = False
            For Each looper In AuditTable.Rows
                Try
                    pointsTest = 0
                    SurnameAudit = StrConv(looper("Surname"), VbStrConv.ProperCase)
                    ForenameAudit = StrConv(looper("Forename"), VbStrConv.ProperCase)
                    DOBAudit = looper("DateOfBirth")
                    CHINumberAudit = ""
                    If Not IsDBNull(looper("CHINumber")) Then CHINumberAudit = looper("CHINumber")
                    StartDateAudit = looper("StartDate")
                    ' LabelDate is taken from the audit row here because StartDateAudit is reused
                    ' for each code row below.
                    LabelDate = StartDateAudit.Date
                    readcodeAudit = looper("Readcode")
                    PatientKey = looper("PatientKey")
                    AuditNotes = ""
                    points = 0
                    pass = False

                    'add node
                    SVToolMain.SetStatusText("Anti-Coagulation: Auditing " & SurnameAudit & ", " & ForenameAudit)
                    NodeName = New System.Windows.Forms.TreeNode
                    NodeData = New EScroSVNew.TreeInfo(SurnameAudit, ForenameAudit, DOBAudit, CHINumberAudit, PatientKey, "Anti-Coagulation")
                    NodeName.Tag = NodeData
                    NodeData.IsMainNode = True
                    NodeData.AllowDebug = True
                    NodeData.AllowForceClaim = False
                    NodeData.ToolTipTitle = SurnameAudit & ", " & ForenameAudit

                    'included in the audit until proved otherwise
                    auditCriteria = True

                    'check searchdata is all valid as in Diabetes
                    'must find the earliest start and latest stop readcode
                    Dim temptable As DataTable = MainDataSet.Tables("ReadCodes").Clone()
                    Dim searchdata() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                    Dim filterRow As DataRow
                    For Each filterRow In searchdata
                        temptable.ImportRow(filterRow)
                    Next

                    ' Rows come latest first, so a stop code is seen before any older start it
                    ' ends. For example, with a row start of 01/04/2019, a stop on 10/06/2021 is
                    ' later, so the patient is off the register. With a row start of 05/05/2022,
                    ' that same stop is not later, so the scan ends and the patient stays on.
                    readcodedata = temptable.Select(ReadCodes.GetWhere("service"), "StartDate DESC, ReadCode")      '1 = start, 2 = stop
                    Dim warfarinStartDate As Date = Nothing
                    EarlyLabelData = Nothing
                    earlyReadCode = ""
                    OnRegister = True

                    'read codes are read from latest date down to earliest
                    'if a stop date is found, store this date
                    For Each readcoderow In readcodedata
                        StartDateAudit = readcoderow("StartDate")
                        testDate = StartDateAudit.Date
                        ' Flag 1 is the start code and flag 2 the stop code, as added in the
                        ' constructor. Any other flag is handled as a stop.
                        Select Case ReadCodes.GetFlag(readcoderow("ReadCode"))
                            Case 1
                                'if a start date found, change the examined start date to this date if earlier
                                If testDate < LabelDate Then LabelDate = testDate
                            Case Else
                                'if a later stop date found, set onregister to false and store date details, otherwise exit loop
                                If testDate > LabelDate Then
                                    EarlyLabelData = testDate
                                    earlyReadCode = readcoderow("ReadCode")
                                    OnRegister = False
                                Else
                                    Exit For
                                End If
                        End Select
                    Next


                    'if unable to find out whether onregister yet more recent date/readcode combination found , doublecheck onregister value
                    If OnRegister Then
                        serviceEndDate = SVToolMain.AuditEnd
                        counts.Incriment("onRegister")
                    Else
                        'has come off register...but within last year?
                        If EarlyLabelData < SVToolMain.startOfYear Then
                            auditCriteria = False
                            'was on register prior to last year
                            If EarlyLabelData >= SVToolMain.startOfYear.AddYears(-1) Then SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, EarlyLabelData.ToString("dd/MM/yyyy") & " Enhanced service complete", "Read code: " & earlyReadCode, "Enhanced Service Complete", Drawing.Color.DarkGray, Nothing)
                        Else
                            'was on register this year
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, EarlyLabelData.ToString("dd/MM/yyyy") & " Enhanced service complete", "Read code: " & earlyReadCode, "Enhanced Service Complete", Drawing.Color.DarkGreen, Nothing)
                        End If
                        serviceEndDate = EarlyLabelData

                    End If
                    'Set label date
                    NodeName.Text = NodeData.NodeText(LabelDate, "")
                    ' Written back into the audit row, which the register report and the complete
                    ' list both read.
                    looper("OnRegister") = OnRegister
                    looper("Included") = auditCriteria

                    If auditCriteria Then
                        counts.Incriment("Included")

                        'do audit....
                        'If NodeState are TRUE then they are added to the tree
                        'if FALSE then only filling in of audit data takes place

                        If SVToolMain.YearEndAudit Then SVToolMain.AddToExport(MainDataSet, looper, ServiceName, "", LabelDate, "0", 0, 0)

                        ''''''''''''''''''''''''''''
                        'criteria 1 - warfarin prescribed
                        'this audit is conducted on patients who show as on register this year
                        readcodedata = temptable.Select(ReadCodes.GetWhere("Started"), "StartDate DESC")
                        ' Codes dated after AuditEnd are skipped, and the first one on or before
                        ' AuditEnd is used. Its date becomes the lower bound for the target INR,
                        ' duration and therapy checks.
                        If readcodedata.Length > 0 Then
                            Dim TrueCriteria1 As Boolean = False
                            'criteria 1 - warfarin therapy started - use only the latest readcode and latest date
                            'if this point fails set all others to fail
                            For Each readcoderow In readcodedata
                                'date provided either as 11AUG2006 or 2006/08/11 - both are ambiguous unless leading 0 used, but require it that way
                                StartDateAudit = readcoderow("StartDate")
                                PeriodStart = StartDateAudit.Date
                                'patient commenced at end of audit period, only warfarin script is relevent
                                If PeriodStart <= SVToolMain.AuditEnd Then
                                    'early warfarin dates used for 2nd and 3rd statements
                                    warfarinStartDate = PeriodStart
                                    SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, PeriodStart.ToString("dd/MM/yyyy") & " - Warfarin Treatment Started", "Read code: " & readcoderow("ReadCode"), "Warfarin treatment started", Drawing.Color.DarkGreen, Nothing)
                                    'set the warfarin data to be found in the export criteria
                                    looper("WarfarinStarted") = "Pass"
                                    TrueCriteria1 = True
                                    pointsTest += 1
                                    'exit for on first true answer
                                    Exit For
                                    'end of start date too early for patient
                                End If
                                'end of read code list, is there an end date to use?
                            Next
                            'patient failed entry or patient's start date too early
                            If Not TrueCriteria1 Then
                                SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, "Warfarin treatment started - not recorded", "Not recorded since commencing E.S.", "Warfarin treatment started", Drawing.Color.Red, Nothing)
                                looper("WarfarinStarted") = "Fail"
                            End If


                            'end of use readcode list if exist
                        Else
                            'no start date selected - no chance of this audit point being marked
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, "Warfarin treatment started - not recorded", "Has never been recorded", "Warfarin treatment started", Drawing.Color.Red, Nothing)
                            looper("WarfarinStarted") = "Fail"
                            'on Register not recorded on register this year, force on register to false - RIGHT??
                            auditCriteria = False
                        End If

                        ''''''''''''''''''''''''''''''
                        'criteria 2 - warfarin therapy stopped if recorded (is not essential)

                        '******************************************
                        'no code. Still only one Stop Read Code so to use readcodedata here would be pointless
                        '''''''''''''''''''''''''''''''''''''''''''
                        readcodedata = temptable.Select(ReadCodes.GetWhere("Stopped"), "StartDate DESC")    'orders dates from latest to earliest

                        ' Shows only the latest stop code after the accepted start, for
                        ' information. It adds no point and does not change the register state.
                        If readcodedata.Length > 0 Then
                            For Each readcoderow In readcodedata
                                StartDateAudit = readcoderow("StartDate")
                                endDiv = StartDateAudit.Date
                                If endDiv > warfarinStartDate Then
                                    TreeStoppedNode = New TreeNode(endDiv.ToString("dd/MM/yyyy") & " - Warfarin treatment stopped")
                                    TreeStoppedNode.BackColor = Drawing.Color.Lavender
                                    NodeName.Nodes.Add(TreeStoppedNode)
                                    Exit For
                                End If
                            Next
                        End If

                        'scripts
                        Dim searchScript() As DataRow
                        ' Same per-patient copy for prescriptions.
                        TempScripts = MainDataSet.Tables("Scripts").Clone()
                        searchScript = MainDataSet.Tables("Scripts").Select("PatientKey = '" & PatientKey & "'")
                        Dim filterScript As DataRow
                        For Each filterScript In searchScript
                            TempScripts.ImportRow(filterScript)
                        Next

                        ' The prescription must be issued within the financial year, from
                        ' startOfYear to AuditEnd inclusive. The pattern is the same as the
                        ' Scripts constant.
                        scriptResult = DoScriptAudit(True, TempScripts, NodeName, "BNFCode Like '0208%'", "Warfarin Prescription", "Not recorded this financial year", SVToolMain.startOfYear, SVToolMain.AuditEnd, False, False)
                        ''''''''''''''''''''''
                        'Criteria 3 - warfarin prescription
                        If scriptResult.pass Then
                            pointsTest += 1
                            looper("WarfarinScript") = "Pass"
                            counts.Incriment("PassScript")
                        Else
                            looper("WarfarinScript") = "Fail"
                        End If

                        'Criteria 4 - target INR
                        scriptResult = DoDateAudit(True, temptable, NodeName, ReadCodes.GetWhere("TargetINR"), "Target INR", "", False, warfarinStartDate, SVToolMain.AuditEnd)
                        If scriptResult.pass Then
                            pointsTest += 1
                            looper("TargetINR") = "Pass"
                            counts.Incriment("PassINR")
                        Else
                            looper("TargetINR") = "Fail"
                        End If
                        'criteria 5 - Duration of therapy
                        scriptResult = DoDateAudit(True, temptable, NodeName, ReadCodes.GetWhere("Duration"), "Duration", "", False, warfarinStartDate, SVToolMain.AuditEnd)
                        If scriptResult.pass Then
                            pointsTest += 1
                            looper("Duration") = "Pass"
                            counts.Incriment("PassDur")
                        Else
                            looper("Duration") = "Fail"
                        End If

                        'criteria 6 - Diagnosis       
                        '''''''''''
                        'to check very early and mark as FAIL so user can correct
                        'SO this item should only look at the latest readcode and only for dates < 31/07/2010
                        'Has to be this way otherwise changes to READ code will suddenly become < 31/07/2010 and results change
                        scriptResult = DoDateAudit(True, temptable, NodeName, ReadCodes.GetWhere("Diagnosis"), "Diagnosis", "", True, #12:00:00 AM#, SVToolMain.AuditEnd)
                        If scriptResult.pass Then
                            pointsTest += 1
                            looper("Diagnosis") = "Pass"
                            counts.Incriment("PassDiag")
                            looper("DiagnosisReadCode") = scriptResult.ReadCode
                        Else
                            'is pass, the Fail node is applied to diagnosis node in pass: section of audit criteria applied to main patient node
                            AuditNotes &= ControlChars.NewLine & "     Diagnosis"
                            looper("Diagnosis") = "Fail"
                            looper("DiagnosisReadCode") = ""
                        End If

                        'criteria 7 - therapy options
                        scriptResult = DoDateAudit(True, temptable, NodeName, ReadCodes.GetWhere("TherapyRec"), "Anticoag therapy discussed", "", False, warfarinStartDate, SVToolMain.AuditEnd)
                        If scriptResult.pass Then
                            pointsTest += 1
                            looper("TherapyRec") = "Pass"
                            counts.Incriment("PassRec")
                        Else
                            AuditNotes &= ControlChars.NewLine & "     Anticoag therapy discussed"
                            looper("TherapyRec") = "Fail"
                        End If

                        ' Visits count from the later of the start of the year and the earliest
                        ' register start. A start in September this year counts visits from that
                        ' date; a start in a previous year counts from startOfYear.
                        If LabelDate < SVToolMain.startOfYear Then EndDate = SVToolMain.startOfYear Else EndDate = LabelDate

                        'criteria 8 - Are domiciliary visits to phlebotomise regular?
                        'needs all dom visits
                        'only totals dom visits in the audit period
                        DomVisits = 0
                        ' The default Date marks that no visit has been counted yet for this
                        ' patient.
                        DomDate = Nothing
                        TreeDom = New TreeNode("Domiciliary Visits")
                        'LabelDate used to work out when the patient commenced the audit. used above
                        'must produce the tree node that displays content
                        'only displays valid dates.
                        'must produce the total counts for the dom visits for the patient.
                        'only counts one dom visit per date, not more than one.
                        readcodedata = temptable.Select(ReadCodes.GetWhere("Domiciliary"), "StartDate DESC")
                        For Each readcoderow In readcodedata
                            VisitDate = CDate(readcoderow("StartDate")).Date
                            ' Only visits between EndDate and AuditEnd, inclusive, are shown or
                            ' counted.
                            If VisitDate >= EndDate And VisitDate <= SVToolMain.AuditEnd Then
                                If DomDate = Nothing Then
                                    SVToolMain.addNode(TreeDom, SVToolMain.TreeIcon.first, VisitDate.ToString("dd/MM/yyyy") & " - Phlebotomy Domiciliary Visit Done", "", "", Drawing.Color.DarkGreen, Nothing)
                                    DomDate = VisitDate
                                    counts.Incriment("TotalDomic")
                                    DomVisits += 1
                                Else
                                    If VisitDate <> DomDate Then
                                        SVToolMain.addNode(TreeDom, SVToolMain.TreeIcon.first, VisitDate.ToString("dd/MM/yyyy") & " - Phlebotomy Domiciliary Visit Done", "", "", Drawing.Color.DarkGreen, Nothing)
                                        DomDate = VisitDate
                                        counts.Incriment("TotalDomic")
                                        DomVisits += 1
                                    End If
                                End If
                            End If
                        Next
                        looper("DomiciliaryVisits") = DomVisits
                        If TreeDom.Nodes.Count > 0 Then NodeName.Nodes.Add(TreeDom)

                        looper("Points") = pointsTest

                        ' Six points are possible: warfarin started, warfarin script, target INR,
                        ' duration, diagnosis and therapy discussed. The stopped code and
                        ' domiciliary visits never add points.
                        If pointsTest = 6 Then
                            'full points
                            pass = True
                            counts.Incriment("Passed")
                            If OnRegister Then
                                NodeName.ImageIndex = 0
                                NodeName.SelectedImageIndex = 0
                            Else
                                NodeName.ImageIndex = 0
                                NodeName.SelectedImageIndex = 0
                            End If
                        Else
                            'not full points
                            pass = False
                            counts.Incriment("Failed")

                            If OnRegister Then
                                NodeName.ImageIndex = 0
                                NodeName.SelectedImageIndex = 0
                            Else
                                NodeName.ImageIndex = 0
                                NodeName.SelectedImageIndex = 0
                            End If
                        End If

                        looper("Pass") = pass
                        NodeName.ForeColor = Drawing.Color.BlueViolet
                        'add to nodelist
                        looper("NodeID") = nodes.addNode(NodeName)

                    Else
                        ' Only patients excluded by an earlier stop reach here. Those stopped more
                        ' than a year before startOfYear are dropped without any node or count.
                        If EarlyLabelData >= SVToolMain.startOfYear.AddYears(-1) Then
                            NodeName.ForeColor = Drawing.Color.BlueViolet
                            ' Excluded nodes go only to the exclusions tree and never get a
                            ' NodeID.
                            TreeStopped.Nodes.Add(NodeName)
                            counts.Incriment("Stopped")
                        End If
                    End If
                Catch ex As Exception
                    errorSurname = "<invalid surname>"
                    errorForename = "<invalid forename>"
                    errorDob = "<invalid date of birth>"
                    errorCHI = "<invalid CHInumber>"

                    If Not IsDBNull(looper("Surname")) Then errorSurname = looper("Surname")
                    If Not IsDBNull(looper("Forename")) Then errorForename = looper("Forename")

                    If Not IsDBNull(looper("DateOfBirth")) Then
                        If IsDate(looper("DateOfBirth")) Then
                            testDate = looper("DateOfBirth")
                            errorDob = testDate.ToString("dd/MM/yyyy")
                        End If
                    End If

                    If Not IsDBNull(looper("CHINumber")) Then errorCHI = looper("CHINumber")

                    'newnode
                    Dim nn As New TreeNode
                    nn.Text = errorSurname & "; " & errorForename & "; DOB: " & errorDob & "; CHI: " & errorCHI
                    nn.Tag = EScroSVNew.TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(nn)

                    'disable in own dataset
                    looper("Enabled") = False
                End Try
                ' Runs after the Try block, so progress also advances for patients whose audit
                ' threw.
                SingleAuditSize = SingleAuditSize + i
                worker.ReportProgress(SingleAuditSize)
            Next
            'audittable now contains everything we need to perform the audit
            'also contains the data that will be needed for the export table for the financial export
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Anti-Coagulation: Audit complete!")

            output.AddSummary("Enhanced Service Register")
            output.AddSummary("Number of patients on the register during this financial year", counts.GetCount("Included"))
            output.AddSummary("Total Domiciliary Visits", counts.GetCount("TotalDomic"))

            'financial info
            'the annual budget is added with the calculations if one is set
            QuarterlyGap = counts.GetCount("Included") * Payment

            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", FullBudget)
            ' A budget of 0 is treated as none set, so the comparison against the budget is
            ' skipped.
            If Not FullBudget = 0 Then output.AddAnnualBudget(QuarterlyGap, FullBudget)

        Else    'EndIf audittable rows = 0
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Anti-Coagulation: Audit skipped - no patients found")
        End If 'audittable.rows

        'add to financial table
        SVToolMain.AddToFinancial(MainDataSet, "AntiCoag", counts.GetCount("Included"), FullBudget, QuarterlyGap)

        ' The title uses startOfYear, the same cut-off as the exclusion test.
        TreeStopped.Text = "Exclusions - Enhanced service complete before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")
        AuditState = True
        Return counts.GetCount("passed")

    End Function
    ''' <summary>
    ''' Looks in Dtable for a code matching SearchExpr within the date window. It adds a green node
    ''' on a pass or a red node on a fail, and returns pass with the matched read code.
    ''' </summary>
    Private Function DoDateAudit(ByVal nodestate As Boolean, ByVal Dtable As DataTable, ByVal NodeName As System.Windows.Forms.TreeNode, ByVal SearchExpr As String, ByVal Subject As String, ByVal failToolTip As String, ByVal includeReadcode As Boolean, ByVal StartDate As Date, ByVal EndDate As Date) As result

        Dim criteriaData() As DataRow, CriteriaDate As Date
        ' Resets the result so pass starts False and both strings start as Nothing.
        DoDateAudit = Nothing
        criteriaData = Dtable.Select(SearchExpr, "StartDate DESC")
        Dim criteriaCount As Integer = criteriaData.Length

        'only one date to be checked starting from most recent, therefore .first is the most recent reading
        'if matching date found return as true.
        'if date < startdate determined set as false, EXCEPT the most recent in our case
        'if date matching startdate/end date is not found. move 'down' the list of dates
        'if Not all dates are < start date set as false
        If criteriaCount > 0 Then
            ' A StartDate equal to the default Date (passed as Nothing or #12:00:00 AM#) means
            ' there is no lower bound. Any other value gives a window from StartDate to EndDate,
            ' inclusive at both ends.
            If StartDate = Nothing Then
                'go DESCENDING
                'when doing single readcode look to make sure an older date is not used.
                For i As Integer = 0 To criteriaCount - 1
                    CriteriaDate = CDate(criteriaData(i)("StartDate")).Date
                    'once the last readcode < period end date is used as the criteria
                    If CriteriaDate <= EndDate Then
                        If includeReadcode Then
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & Subject, "Read code: " & criteriaData(i)("Readcode"), Subject, Drawing.Color.DarkGreen, Nothing)
                        Else
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & Subject, "Read code: " & criteriaData(i)("Readcode"), Subject, Drawing.Color.DarkGreen, Nothing)
                        End If
                        DoDateAudit.pass = True
                        DoDateAudit.ReadCode = criteriaData(i)("ReadCode")
                        Exit For
                    ElseIf CriteriaDate < StartDate Then
                        'the last date details available are only valid for speed.
                        'if last date out of period set the reason as to why for the annonymous high risk/decison method field
                        SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, Subject & " not recorded", "Last result on " & CriteriaDate.ToString("dd/MM/yyyy") & ControlChars.NewLine & "Read code: " & criteriaData(i)("ReadCode") & ControlChars.NewLine & failToolTip, Subject, Drawing.Color.Red, Nothing)
                        Exit For
                    End If
                Next
            Else
                'go ASCENDING - most common usage
                For i As Integer = 0 To criteriaCount - 1
                    CriteriaDate = CDate(criteriaData(i)("StartDate")).Date
                    'once the last readcode < period end date is used as the criteria
                    If CriteriaDate >= StartDate And CriteriaDate <= EndDate Then
                        If includeReadcode Then
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & Subject & ": " & criteriaData(i)("Readcode"), "", "", Drawing.Color.DarkGreen, Nothing)

                        Else
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & Subject & " recorded", "Read code: " & criteriaData(i)("Readcode"), Subject, Drawing.Color.DarkGreen, Nothing)
                        End If
                        DoDateAudit.pass = True
                        DoDateAudit.ReadCode = criteriaData(i)("ReadCode")
                        Exit For
                    ElseIf CriteriaDate < StartDate Then
                        'the last date details available are only valid for speed.
                        'if last date out of period set the reason as to why for the annonymous high risk/decison method field
                        SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, Subject & " not recorded", "Last result on " & CriteriaDate.ToString("dd/MM/yyyy") & "(Read code: " & criteriaData(i)("Readcode") & ")" & ControlChars.NewLine & failToolTip, Subject, Drawing.Color.Red, Nothing)
                        DoDateAudit.pass = False
                        DoDateAudit.failReason = "Last result on " & CriteriaDate.ToString("dd/MM/yyyy") & ". " & failToolTip
                        Exit For
                    End If
                Next
            End If
            If Not DoDateAudit.pass And String.IsNullOrEmpty(DoDateAudit.failReason) Then
                SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, Subject & " not recorded", "No result recorded on or before " & EndDate.ToString("dd/MM/yyyy") & ControlChars.NewLine & failToolTip, Subject, Drawing.Color.Red, Nothing)
                DoDateAudit.failReason = "No result recorded on or before " & EndDate.ToString("dd/MM/yyyy") & ". " & failToolTip
            End If
        Else
            'the last date details available are only valid for speed.
            'if last date out of period set the reason as to why for the annonymous high risk/decison method field
            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, Subject & " not recorded", "Has never been recorded" & ControlChars.NewLine & failToolTip, Subject, Drawing.Color.Red, Nothing)
            DoDateAudit.pass = False
            DoDateAudit.failReason = "Has never been recorded. " & failToolTip

        End If
    End Function
    ''' <summary>
    ''' Passes when any script matching searchExpr was issued from StartDate to EndDate inclusive.
    ''' Tree nodes are added only when NodeState is True.
    ''' </summary>
    Private Function DoScriptAudit(ByVal NodeState As Boolean, ByVal Dtable As DataTable, ByVal NodeName As System.Windows.Forms.TreeNode, ByVal searchExpr As String, ByVal subject As String, ByVal FailTooltip As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal NoTextOnFail As Boolean, ByVal includeDrugName As Boolean) As result
        Dim CriteriaCount As Integer
        Dim CriteriaDate As Date
        Dim scriptData() As DataRow = Dtable.Select(searchExpr, "DateIssued DESC")
        CriteriaCount = scriptData.Length
        Dim looper As DataRow

        'only one date to be checked starting from most recent, therefore results has to be ordered descending
        'if element(0) is > period start date then return as true
        If CriteriaCount > 0 Then
            ' Unlike DoDateAudit, an issue date before StartDate does not stop the scan. Every row
            ' is checked until one falls inside the window.
            For Each looper In scriptData
                CriteriaDate = CDate(looper("DateIssued")).Date
                If CriteriaDate >= StartDate And CriteriaDate <= EndDate Then
                    If NodeState Then
                        'Add script info
                        If includeDrugName Then
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & subject & ": " & looper("DrugName"), "", "", Drawing.Color.DarkGreen, Nothing)
                        Else
                            SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, CriteriaDate.ToString("dd/MM/yyyy") & " - " & subject & " prescription", "", "", Drawing.Color.DarkGreen, Nothing)
                        End If
                    End If
                    'add to pointsTest
                    DoScriptAudit.pass = True
                    Exit For
                End If
            Next
        End If
        ' pass is still False here when there were no rows or none matched. failReason is set on
        ' every failure, even when no node is shown.
        If DoScriptAudit.pass = False Then
            If NodeState And Not NoTextOnFail Then SVToolMain.addNode(NodeName, SVToolMain.TreeIcon.first, "No prescription for " & subject & " found", FailTooltip, subject, Drawing.Color.Red, Nothing)
            DoScriptAudit.failReason = "No prescription for " & subject & " found. " & FailTooltip
        End If
    End Function

    ''' <summary>
    ''' Handles both the Register button and the Register menu item. The report is bound to
    ''' AuditTable, which has rows only after FillPatients has run.
    ''' </summary>
    Private Sub ReportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click, menuRegister.Click
        Dim reportsForm As New EScroSVNew.Reports
        Dim AntiCoagReg As New hi_AntiCoag_Register

        reportsForm.Text = "EScro SV: Anti-Coagulation Monitoring Enhanced Service Register"
        reportsForm.CrystalReportViewer1.ReportSource = AntiCoagReg
        AntiCoagReg.SetDataSource(Me.AuditTable)
        AntiCoagReg.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        AntiCoagReg.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        AntiCoagReg.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        reportsForm.Show()
    End Sub
    Public Sub createNodes()
        If AuditState Then
            ' groupByFullList clears the tree first, so the exclusions and error groups must be
            ' added after it.
            groupByFullList()
            If TreeStopped.Nodes.Count > 0 Then
                TreeStopped.Collapse()
                Tab.addNode(TreeStopped)
            End If

            ' Error groups are shown only while the error menu item is checked.
            If errorMenu.Checked Then
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.addNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            End If   'end of show errors
        End If   'end of audit performed
    End Sub
    Private Sub groupByFullList()
        Tab.clearTree()

        Dim fullList As New TreeNode("Complete List (" & counts.GetCount("Included") & ")")
        ' Enabled = True leaves out rows whose audit threw. Such a row may already have Included
        ' set True but has no NodeID to look up.
        Dim looper() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        Dim subNode As DataRow
        Dim NewNode As TreeNode

        For Each subNode In looper
            If subNode("Included") Then
                NewNode = nodes.getNode(subNode("NodeID"))
                NewNode.Collapse()
                fullList.Nodes.Add(NewNode)
            End If
        Next

        If fullList.Nodes.Count > 0 Then Tab.addNode(fullList)
    End Sub
    Public Sub DebugPatient(ByVal PatientKey As String, ByVal debugTable As DataTable)
        ' A patient key may match more than one audit row. Each row is scanned separately, and the
        ' debug table is filled once after the loop.
        Dim dataset() As DataRow = AuditTable.Select("PatientKey = '" & PatientKey & "'")

        'primary audit criteria
        Dim StartDateAudit As Date
        Dim earlyReadCode As String
        Dim readcodeAudit As String
        Dim looper As DataRow
        Dim LabelDate As Date
        Dim OnRegister As Boolean
        Dim serviceEndDate As Date
        Dim EarlyLabelData As Date
        Dim readcodedata() As DataRow
        Dim readcoderow As DataRow
        Dim oneOffDate As Boolean
        Dim ExcludeDebug As Boolean
        Dim NodeName As New TreeNode
        Dim PointsStrict1 As Boolean
        Dim temptable1 As DataTable
        Dim scripttable1 As DataTable

        'add patient info
        If dataset.Length > 0 Then
            For Each looper In dataset

                StartDateAudit = looper("StartDate")
                LabelDate = StartDateAudit.Date
                readcodeAudit = looper("Readcode")
                ExcludeDebug = False
                NodeName = New TreeNode
                PointsStrict1 = True
                oneOffDate = False
                'must find the earliest start and latest stop readcode
                temptable1 = MainDataSet.Tables("ReadCodes").Clone()
                Dim searchdata() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                Dim filterRow As DataRow
                For Each filterRow In searchdata
                    temptable1.ImportRow(filterRow)
                Next

                'scripts
                scripttable1 = MainDataSet.Tables("Scripts").Clone()
                searchdata = MainDataSet.Tables("Scripts").Select("PatientKey = '" & PatientKey & "'")
                For Each filterRow In searchdata
                    scripttable1.ImportRow(filterRow)
                Next

                'criteria 1 - commenced this year
                readcodedata = temptable1.Select(ReadCodes.GetWhere("service"), "StartDate DESC, ReadCode")   '1 = start, 2 = stop
                EarlyLabelData = Nothing
                earlyReadCode = ""
                OnRegister = True

                'criteria 1 - commenced this year
                ' given this science only two readcodes exist so they are sorted latest date first
                For Each readcoderow In readcodedata
                    StartDateAudit = readcoderow("StartDate")
                    Dim testDate As Date = StartDateAudit.Date

                    Select Case ReadCodes.GetFlag(readcoderow("ReadCode"))
                        Case 1
                            'if a start date found, change the examined start date to this date if earlier
                            If testDate < LabelDate Then LabelDate = testDate
                        Case Else
                            If testDate > LabelDate Then
                                EarlyLabelData = testDate
                                earlyReadCode = readcoderow("ReadCode")
                                OnRegister = False
                            Else
                                Exit For
                            End If
                    End Select
                Next


                If OnRegister = False Then
                    If EarlyLabelData < SVToolMain.startOfYear Then PointsStrict1 = False
                End If

                If PointsStrict1 Then
                    If oneOffDate Then serviceEndDate = EarlyLabelData Else serviceEndDate = SVToolMain.AuditEnd
                    'add patient node to debug table
                    Dim DebugPatientNode As EScroSVNew.ServiceDebug.DebugPatient = antiCoagDebug.addPatient(PatientKey, LabelDate, readcodeAudit, EarlyLabelData, earlyReadCode)

                End If 'End of PointsStrict
            Next

            antiCoagDebug.fillTable(PatientKey, debugTable, True)

        End If      'patientkey.length>0
    End Sub

    ''' <summary>
    ''' A value type, so a new result has pass False and both strings Nothing.
    ''' </summary>
    Private Structure result
        Public pass As Boolean
        Public ReadCode As String
        Public failReason As String
    End Structure


End Class
