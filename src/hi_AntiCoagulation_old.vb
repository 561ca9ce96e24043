Imports System.Collections.Generic
Imports EScroSVNew
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data

''' <summary>
''' Audits the anti-coagulation monitoring enhanced service. DoAudit scores each triggered patient
''' on six criteria, sets the payment from the locus of care, counts domiciliary visits and builds
''' tree nodes. createNodes places those nodes on the tab, ReportRegister prints AuditTable, and
''' DebugPatient lists every record behind one patient's result.
''' </summary>
Public Class hi_AntiCoagulation_old

    ''' <summary>
    ''' Holds the patients whose service finished before startOfYear. Its text is set at the end of
    ''' DoAudit, and createNodes shows it only when it has children.
    ''' </summary>
    Private TreeStopped As New TreeNode
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    ''' <summary>
    ''' Outcome of one criterion check. pass starts False, so a check that never sets it counts as a
    ''' fail. ReadCode is set only on a pass.
    ''' </summary>
    Private Structure result
        Public pass As Boolean
        Public ReadCode As String
        Public failReason As String
    End Structure
    Dim HasFails As Boolean = False

    'Service payment related constants
    Private Const PaymentFullCare As Double = 117.21
    Private Const PaymentSharedCare As Double = 10.65
    Private Const PaymentDomiciliary As Double = 5.33
    Private Const ServiceName As String = "Anti-Coag Monitoring"
    Private Const ServiceCode As String = "3722"

    ''' <summary>
    ''' Set by DoAudit when it finishes, even when no patients were found. createNodes and
    ''' ToggleErrors do nothing while it is False.
    ''' </summary>
    Private AuditState As Boolean = False

    'Count class to count totals per audit
    Protected counts As New CountObject(New String() {"Passed", "Failed", "NoCare Fail", "NoCare Pass", "Stopped", "OnRegister", "PassHighRisk", "PassStart", "PassScript", "PassINR", "PassDur", "PassDiag", "PassRec", "TotalDomic"})

    'Dataset filter expression to be used in queries
    Public Const Scripts As String = "'0208%'"

    'NHIC Code hi_audit object
    Protected ReadCodes As New readCodeList

    'Output object to display results
    Dim output As New outputDisplay
    Dim Tab As ServiceTab

    Private WithEvents btnRegister As New Button
    Private nodes As New ServiceNodes
    Private WithEvents radioBtnFullList As New RadioButton

    'Variables to hold datasets
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    'Drop down menu options
    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuRegister As New ToolStripMenuItem("Register")
    Private menuReports As New ToolStripMenuItem("Anti-Coagulation", Nothing, menuRegister)

    Private antiCoagDebug As New ServiceDebug("AntiCoag")

    ''' <summary>
    ''' Stays True unless DoAudit finds at least one patient.
    ''' </summary>
    Private a_noPatients As Boolean = True

    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    'function to add a report to the reports menu that can be clicked by the user
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The check stops repeat calls from adding the Anti-Coagulation submenu twice.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub

    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        output.render(Tab)
    End Sub

    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeimages As ImageList, ByVal errors As ToolStripMenuItem)
        'pass references to the main dataset and the audit table
        MainDataSet = source
        ' Clone copies the columns but no rows, so this class never writes to destTable.
        AuditTable = destTable.Clone

        Tab = New ServiceTab("Anti-Coagulation", treeimages)
        'pass a copy of the error dropdown to see if we need to update the trigger errors
        errorMenu = errors

        'set up read code class
        '0 is taken to mean N/A
        'This is a special code and will always pass
        ReadCodes.AddTrigger("9k2..")
        'Warfarin therapy progesses
        ReadCodes.Add("service", "start", 1, "9k2..")
        ' Flag 2 sends the stop code to the Case Else branch of the episode scan. Only flag 1
        ' counts as a start.
        ReadCodes.Add("service", "stop", 2, "9k20.")
        ReadCodes.Add("Started", "", 0, "66Q6.")
        ReadCodes.Add("Stopped", "", 0, "66Q5.")
        ' Flag 1 marks this as the full-care code. DoAudit pays the full rate for it and the
        ' shared rate for any other care code.
        ReadCodes.Add("Care", "Primary Care", 1, "66P7.")
        ReadCodes.Add("Care", "Shared Care", 0, "66P8.")
        ReadCodes.Add("TargetINR", "", 0, "66Q7.")
        ReadCodes.Add("Duration", "", 0, "66QZ.")
        ReadCodes.Add("Diagnosis", "prosthetic mitral valve", 0, "79102", "79103")
        ReadCodes.Add("Diagnosis", "prosthetic aortic valve", 0, "79112", "79113")
        ReadCodes.Add("Diagnosis", "prosthetic tricuspid valve", 0, "79122", "79123")
        ReadCodes.Add("Diagnosis", "prosthetic pulmonary valve", 0, "79132", "79133")
        ReadCodes.Add("Diagnosis", "Replacement heart valve", 0, "79142", "79143") 'Replacement Heart valve
        ReadCodes.Add("Diagnosis", "External resuscitation", 0, "7L1H.")
        ReadCodes.Add("Diagnosis", "External cardioversion", 0, "7L1H1")
        ReadCodes.Add("Diagnosis", "Other reason", 0, "8BG7.")
        ReadCodes.Add("Diagnosis", "Thrombophilia", 0, "D30A.") 'D30A.	Thrombophilia
        ReadCodes.Add("Diagnosis", "Coagulation defect", 0, "D30z.") 'D30z.	Coagulation defect NOS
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
        ReadCodes.Add("TherapyRec", "", 0, "936..")
        ReadCodes.Add("Domiciliary", "", 0, "8HLT.")

        'build buttons
        btnRegister.Text = "Register"

        'add buttons to tab
        Tab.AddReportButtons(New Button() {btnRegister})
    End Sub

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

    Public ReadOnly Property Claims() As Integer
        Get
            Return counts.GetCount("Passed")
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

    ''' <summary>
    ''' Adds or removes the error nodes on the tab. Only populated nodes are touched, and nothing
    ''' happens before an audit has completed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        'Dont run this is audit is not complete
        If AuditState Then
            If state Then
                'show nodes if populated
                If TriggerErrors.Nodes.Count > 0 Then
                    TriggerErrors.Collapse()
                    Tab.addNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    UnhandledErrors.Collapse()
                    Tab.addNode(UnhandledErrors)
                End If
            Else
                'remove nodes if populated
                If TriggerErrors.Nodes.Count > 0 Then
                    Tab.removeNode(TriggerErrors)
                End If
                If UnhandledErrors.Nodes.Count > 0 Then
                    Tab.removeNode(UnhandledErrors)
                End If
            End If
        End If
    End Sub

    'Here begins the audit of the service.
    Public Overridable Function DoAudit(ByVal worker As BackgroundWorker) As Integer
        ' Returns the Passed count, which leaves out patients with no locus of care.
        Dim startthetime As DateTime = Now
        Dim progress As Decimal
        Dim Payment As Decimal = 0
        Dim totalPayment As Decimal = 0
        Dim totalFail As Decimal = 0

        'get the practice budget
        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("AntiCoag")


        'Find all records that have been commissioned for the audit, and have any read code associated with the audit, commissioning is based on most recent inclusion
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere(), MainDataSet, worker, False, TriggerErrors, "", False)

        Dim percentageStep As Decimal
        Dim PatientRow As DataRow
        Dim LastLMC As String
        Dim warfarinPass As Boolean
        Dim failTooltip As String
        Dim LastLMCDate As Date
        Dim Criteria As Integer
        Dim ThisPassed As Boolean
        Dim CareLabel As String
        Dim EligiblePatient As Boolean
        Dim FinishDate As Date
        Dim warfarinStartDate As Date
        Dim DomVisDate As Date

        'If nothing was found - then just skip all this!
        If AuditTable.Rows.Count > 0 Then
            ' The Rows.Count guard keeps this from dividing by zero.
            percentageStep = 100 / AuditTable.Rows.Count
            progress = 0
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Anti-Coagulation: Beginning Audit")
            a_noPatients = False
            'loop through the results table and check if they have passed the audit on each line!
            For Each PatientRow In AuditTable.Rows
                Try
                    ' ******************************************************************************************************************************************
                    ' *** Anything that could result in the record not passing the audit means we have to set the entire record to not pass the audit,       ***
                    ' *** otherwise just leave it be                                                                                                          ***
                    ' ******************************************************************************************************************************************
                    Criteria = 0                    'reset points counter
                    warfarinStartDate = Nothing
                    ' A null surname, forename or birth date fails the conversion here. The catch
                    ' block then lists the patient under Unhandled Errors.
                    Dim surname As String = StrConv(PatientRow("Surname"), VbStrConv.ProperCase)
                    Dim forename As String = StrConv(PatientRow("Forename"), VbStrConv.ProperCase)
                    Dim DateOfBirth As Date = PatientRow("DateOfBirth")
                    Dim ChiNumber As String = ""
                    If Not IsDBNull(PatientRow("CHINumber")) Then ChiNumber = PatientRow("CHINumber")
                    Dim LastLMCDateTime As Date = PatientRow("StartDate")
                    ' The time of day is dropped so that later comparisons go by calendar date.
                    LastLMCDate = LastLMCDateTime.Date
                    LastLMC = PatientRow("Readcode")
                    Dim PatientID As String = PatientRow("PatientKey")
                    failTooltip = ""
                    Dim paymentAmount As Double = 0
                    EligiblePatient = False
                    ThisPassed = False
                    SVToolMain.SetStatusText("Anti-Coagulation: Auditing " & surname & ", " & forename)
                    'build the tree node and info object
                    Dim PatientNode As New TreeNode
                    Dim Info As New TreeInfo(surname, forename, DateOfBirth, ChiNumber, PatientID, "Anti-Coagulation")
                    PatientNode.Tag = Info
                    Info.IsMainNode = True
                    Info.AllowDebug = True
                    Info.ToolTipTitle = surname & ", " & forename
                    'by default include the patient in the practice list
                    Dim IncludePatient As Boolean = True

                    'get all read codes for the patient
                    Dim codes As DataTable = MainDataSet.Tables("ReadCodes").Clone

                    ' Copying the patient's rows into a clone lets each criterion below sort and
                    ' filter only this patient's records.
                    Dim importRows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientID & "'")
                    For Each row As DataRow In importRows
                        codes.ImportRow(row)
                    Next row

                    'get rows for the start of the LMS
                    Dim ServiceRows() As DataRow = codes.Select(ReadCodes.GetWhere("service"), "StartDate DESC, ReadCode")

                    ' Episode scan over start and stop codes, newest first. A start (flag 1) older
                    ' than LastLMCDate pulls LastLMCDate back, so a run of starts with no stop
                    ' between them counts as one episode dated from its earliest start. A stop
                    ' newer than LastLMCDate marks the episode as finished. Example: with the
                    ' trigger row dated 01/06/2020, a stop on 01/03/2021 and another start on
                    ' 01/02/2019, LastLMCDate becomes 01/02/2019 and StoppedAfterLastStart becomes
                    ' 01/03/2021.
                    Dim StoppedAfterLastStart As Date = Nothing
                    Dim subsequentReadCode As String = ""
                    Dim LastStopChecked As Boolean = True

                    'if no start then we need to check if the service was stopped before the audit start
                    For Each row As DataRow In ServiceRows
                        Dim LMSdate As Date = row.Item("StartDate")
                        Dim LMSDateOnly As Date = LMSdate.Date
                        'If it is the most recent record ever, then we can trust it.
                        Select Case ReadCodes.GetFlag(row.Item("ReadCode"))
                            Case 1 'Last instance of start of LMS has been found...
                                'this may be 0. this is not a problem, but we cant break a 0 loop
                                If LMSDateOnly < LastLMCDate Then LastLMCDate = LMSDateOnly
                            Case Else
                                'This routine will kick out a stop read code that comes after the most recant lms but before the report start
                                If LMSDateOnly > LastLMCDate Then
                                    StoppedAfterLastStart = LMSDateOnly
                                    subsequentReadCode = row.Item("ReadCode")
                                    ' When several stops follow the start, each one overwrites the
                                    ' one before it, so the oldest of them is kept.
                                    LastStopChecked = False
                                Else
                                    ' A stop on or before the current start date closes an earlier
                                    ' episode, so the older starts belong to that episode and are
                                    ' not used.
                                    Exit For
                                End If
                        End Select
                    Next row

                    'look for service end events only after start of audit
                    If LastStopChecked Then
                        FinishDate = SVToolMain.AuditEnd
                        counts.Incriment("onRegister")
                    Else
                        'if stopped read code is found after the last start but before the report start
                        'add a line to the node to show this
                        SVToolMain.addNode(PatientNode, 0, StoppedAfterLastStart.ToString("dd/MM/yyyy") & " Enhanced service complete", "Read code: " & subsequentReadCode, "Enhanced Service Complete", Color.DarkGreen, Nothing)
                        FinishDate = StoppedAfterLastStart
                        ' A service that ended before startOfYear takes the patient out of this
                        ' year's lists and payment. The patient is shown under the exclusions node
                        ' instead.
                        If StoppedAfterLastStart < SVToolMain.startOfYear Then IncludePatient = False
                    End If

                    'Change the node text to suit the start and stop dates of the LMS
                    PatientNode.Text = Info.NodeText(LastLMCDate, "")
                    ' Included drives the grouped lists and the register. OnRegister is True only
                    ' when no stop follows the start.
                    PatientRow("OnRegister") = LastStopChecked
                    PatientRow("Included") = IncludePatient
                    'If they are a long term excluded patient, skip the rest of this code and go to the next record
                    'A long term excluded patient is someone whose enhanced service was completed before the start of the financial year.
                    If IncludePatient Then
                        'If the practice is based in SE chp, payment cannot be determined without knowing the patients locus of care in the most recent LCC code.
                        If SVToolMain.CHP <> "South East" Then
                            'Test for all other chp's
                            'All services are payed at full rate by default
                            'payment type label
                            CareLabel = "Full Care by GP"
                            'value of payment
                            paymentAmount = PaymentFullCare
                            'Boolean is this node actually allowed to be paid?
                            EligiblePatient = True
                        Else
                            'CHP is South East. The payment level will depend on the Locus of care
                            'Get the the most recent LCC code ever (LCC1 and LCC2 for anticoag).
                            Dim LCCRows() As DataRow = codes.Select(ReadCodes.GetWhere("Care"), "StartDate DESC")
                            ' Only the newest care code counts. Flag 1 (Primary Care) pays the
                            ' full rate and any other care code pays the shared rate.
                            If LCCRows.Length > 0 Then
                                'If we find a care code, then check whether it is the full care read code
                                Select Case ReadCodes.GetFlag(LCCRows(0).Item("Readcode"))
                                    Case 1
                                        'If we find that the most recent care type is valid, then all payment can go ahead
                                        CareLabel = "Full Care by GP"
                                        paymentAmount = PaymentFullCare
                                        'Boolean is this node actually allowed to be paid?
                                        EligiblePatient = True
                                    Case Else
                                        'otherwise set the payment to shared care
                                        CareLabel = "Shared Care by GP/Specialist"
                                        paymentAmount = PaymentSharedCare
                                        'Boolean is this node actually allowed to be paid?
                                        EligiblePatient = True
                                End Select
                                'Add care information to audit trail for transparency
                                SVToolMain.addNode(PatientNode, 0, CareLabel, "Read code: " & LCCRows(0).Item("ReadCode"), "Locus of care", Color.DarkGreen, Nothing)
                                PatientNode.Nodes(PatientNode.Nodes.Count - 1).BackColor = Color.Lavender
                            Else
                                ' With no care code, the payment is 0 and EligiblePatient stays
                                ' False, so the patient is counted under no-care instead of Passed
                                ' or Failed. The label text is matched in groupByPass and
                                ' groupByFullList.
                                CareLabel = "Not Registered"
                                SVToolMain.addNode(PatientNode, 0, CareLabel, "Locus of care must be recorded to determine payment level", "Locus of care", Color.DarkGreen, Nothing)
                                PatientNode.Nodes(PatientNode.Nodes.Count - 1).BackColor = Color.Lavender
                                paymentAmount = 0
                            End If
                        End If

                        PatientRow("CarePlan") = CareLabel
                        PatientRow("Payment") = paymentAmount

                        'Criteria 1 - LMS
                        ServiceRows = codes.Select(ReadCodes.GetWhere("Started"), "StartDate DESC")
                        ' Criterion 1 passes on the newest start code dated on or before AuditEnd.
                        ' Start codes dated after AuditEnd are passed over.
                        If ServiceRows.Length > 0 Then
                            warfarinPass = False
                            For Each row As DataRow In ServiceRows
                                Dim LMSdate As Date = row.Item("StartDate")
                                Dim LMSDateOnly As Date = LMSdate.Date
                                'Ignore any Warfarin treatment start times after the report end
                                If LMSDateOnly <= SVToolMain.AuditEnd Then
                                    ' warfarinStartDate becomes the lower date bound for criteria 3, 4
                                    ' and 6 and the reference point for the stop node below.
                                    warfarinStartDate = LMSDateOnly
                                    'add this node to the audit report display
                                    SVToolMain.addNode(PatientNode, 12, LMSDateOnly.ToString("dd/MM/yyyy") & " - Warfarin Treatment Started", "Read code: " & row.Item("ReadCode"), "Warfarin treatment started", Color.DarkGreen, Nothing)
                                    PatientRow("WarfarinStarted") = "Pass"
                                    counts.Incriment("PassHighRisk")
                                    warfarinPass = True
                                    'add one to the internal count
                                    Criteria += 1
                                    Exit For
                                End If
                            Next row
                            If Not warfarinPass Then
                                'Add a pass/fail audit tip to the audit tree
                                SVToolMain.addNode(PatientNode, 13, "Warfarin treatment started - not recorded", "Must be recorded on date of or before commencing enhanced service", "Warfarin treatment started", Color.Red, Nothing)
                                PatientRow("WarfarinStarted") = "Fail"
                            End If
                        Else
                            SVToolMain.addNode(PatientNode, 13, "Warfarin treatment started - not recorded", "Must be recorded once", "Warfarin treatment started", Color.Red, Nothing)
                            PatientRow("WarfarinStarted") = "Fail"
                            IncludePatient = False
                        End If

                        'Find the first read code date possible (ignore any stops after this)
                        ServiceRows = codes.Select(ReadCodes.GetWhere("Stopped"), "StartDate DESC")
                        ' Only the newest stop after the conversion date is shown, and only as
                        ' information. It changes no criterion.
                        If ServiceRows.Length > 0 Then
                            For Each row As DataRow In ServiceRows
                                Dim LMSdate As Date = row.Item("StartDate")
                                Dim LMSDateOnly As Date = LMSdate.Date
                                If LMSDateOnly > warfarinStartDate Then
                                    Dim LMSNode As New TreeNode(LMSDateOnly.ToString("dd/MM/yyyy") & " - Warfarin treatment stopped")
                                    LMSNode.BackColor = Color.Lavender
                                    PatientNode.Nodes.Add(LMSNode)
                                    Exit For
                                End If
                            Next row
                        End If


                        'NEWEST VERSION OF CRITERIA CODE (2012)'
                        'Create a new dataset and import the rows based on searching the main dataset for the current patient
                        Dim CurrentPatientReadCodes As DataTable = MainDataSet.Tables("Scripts").Clone
                        importRows = MainDataSet.Tables("Scripts").Select("PatientKey = '" & PatientID & "'")
                        For Each r As DataRow In importRows
                            CurrentPatientReadCodes.ImportRow(r)
                        Next

                        'Criteria 2 - Script, no diag or age requirements
                        Dim Result_2 As result = DoScriptAudit(True, CurrentPatientReadCodes, PatientNode, "BNFCode Like '0208%'", "Warfarin", "A prescription for Warfarin required in the current financial year", SVToolMain.startOfYear, SVToolMain.AuditEnd, False, False)
                        ' Criterion 2 passes on any 0208 prescription issued from startOfYear to
                        ' AuditEnd, whenever warfarin was started. The pattern is the same one
                        ' held in the Scripts constant.
                        If Result_2.pass Then
                            Criteria += 1
                            PatientRow("WarfarinScript") = "Pass"
                            counts.Incriment("PassScript")
                        Else
                            failTooltip &= vbNewLine & "     Warfarin script"
                            PatientRow("WarfarinScript") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "Anti-Coagulation Monitoring", "Warfarin Script", Result_2.failReason, PatientRow)
                            HasFails = True
                        End If

                        'Update criteria code to use new and extended DoDateAudit function
                        'Criteria 3 - Target INR since treatment started.
                        Dim Result_3 As result = DoDateAudit(True, codes, PatientNode, ReadCodes.GetWhere("TargetINR"), "Target INR", "Must be recorded at least once since treatment started", False, warfarinStartDate, SVToolMain.AuditEnd)
                        ' Target INR, Duration and the therapy record (criteria 3, 4 and 6) must
                        ' each fall between the conversion date and AuditEnd.
                        If Result_3.pass Then
                            Criteria += 1
                            PatientRow("TargetINR") = "Pass"
                            counts.Incriment("PassINR")
                        Else
                            failTooltip &= vbNewLine & "     Target INR"
                            PatientRow("TargetINR") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "Anti-Coagulation Monitoring", "Target INR", Result_3.failReason, PatientRow)
                            HasFails = True
                        End If

                        'Criteria 4 - Must have a Duration guidance record
                        'Must be at least 1
                        Dim Result_4 As result = DoDateAudit(True, codes, PatientNode, ReadCodes.GetWhere("Duration"), "Duration", "Must be recorded at least once since treatment started", False, warfarinStartDate, SVToolMain.AuditEnd)
                        If Result_4.pass Then
                            Criteria += 1
                            PatientRow("Duration") = "Pass"
                            counts.Incriment("PassDur")
                        Else
                            failTooltip &= vbNewLine & "     Duration"
                            PatientRow("Duration") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "Anti-Coagulation Monitoring", "Duration", Result_4.failReason, PatientRow)
                            HasFails = True
                        End If

                        'Criteria 5 - Diagnosis.
                        'Has there EVER been a diagnosis code
                        Dim Result_5 As result = DoDateAudit(True, codes, PatientNode, ReadCodes.GetWhere("Diagnosis"), "Diagnosis", "Must be recorded a least once", True, Nothing, SVToolMain.AuditEnd)
                        ' Diagnosis passes on a record of any date up to AuditEnd. Passing Nothing
                        ' as StartDate selects that mode in DoDateAudit.
                        If Result_5.pass Then
                            Criteria += 1
                            PatientRow("Diagnosis") = "Pass"
                            counts.Incriment("PassDiag")
                            PatientRow("DiagnosisReadCode") = Result_5.ReadCode
                        Else
                            failTooltip &= vbNewLine & "     Diagnosis"
                            PatientRow("Diagnosis") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "Anti-Coagulation Monitoring", "Diagnosis", Result_5.failReason, PatientRow)
                            HasFails = True
                            PatientRow("DiagnosisReadCode") = ""
                        End If

                        'Criteria 6 - Must have a given warfarin date
                        Dim Result_6 As result = DoDateAudit(True, codes, PatientNode, ReadCodes.GetWhere("TherapyRec"), "Given Anti-coagulation therapy record", "Must be recorded at least once since treatment started", False, warfarinStartDate, SVToolMain.AuditEnd)
                        If Result_6.pass Then
                            Criteria += 1
                            PatientRow("TherapyRec") = "Pass"
                            counts.Incriment("PassRec")
                        Else
                            failTooltip &= vbNewLine & "     Therapy Record"
                            PatientRow("TherapyRec") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "Anti-Coagulation Monitoring", "Given Anti- Coagulation therapy record", Result_6.failReason, PatientRow)
                            HasFails = True
                        End If
                        '***************************************************************************************************************************************

                        'There exists the possibility that there will not be a valid QNR or DNR date during the audit period although the LMS started before the previous financial year.
                        'We must use the start of the financial year as the start of the audit
                        Dim StartOfAudit As Date
                        ' The visit window starts at the later of LastLMCDate and startOfYear.
                        ' Example: LastLMCDate 10/09/2019 with startOfYear 01/04/2021 counts from
                        ' 01/04/2021. A LastLMCDate of 15/06/2021 is used as it is.
                        If LastLMCDate < SVToolMain.startOfYear Then
                            StartOfAudit = SVToolMain.startOfYear
                        Else
                            StartOfAudit = LastLMCDate
                        End If

                        'Go through all the DOM codes in the database commencing with 
                        'the most recent and counting how many we have between the start of audit and the end of the audit
                        Dim DomCount As Integer = 0
                        ' A Date set to Nothing is Date.MinValue. Below, it means no visit has
                        ' been counted yet.
                        DomVisDate = Nothing

                        Dim DomNode As New TreeNode("Domiciliary Visits")
                        ServiceRows = codes.Select(ReadCodes.GetWhere("Domiciliary"), "StartDate DESC")
                        ' Rows come newest first, so equal StartDate values sit next to each other
                        ' and only the first of each run is counted. Example: rows on 12/05, 05/05
                        ' and 05/05 inside the window count as 2 visits. TotalDomic rises with
                        ' DomCount for every included patient, whether the patient passes or
                        ' fails.
                        For Each row As DataRow In ServiceRows
                            Dim DomDate As Date = CDate(row.Item("StartDate")).Date
                            'If our read code has taken place since the start of the audit:
                            If DomDate >= StartOfAudit And DomDate <= SVToolMain.AuditEnd Then
                                'is it the first read code that we have encoutered?
                                If DomVisDate = Nothing Then
                                    SVToolMain.addNode(DomNode, 12, DomDate.ToString("dd/MM/yyyy") & " - Phlebotomy Domiciliary Visit Done", "", "", Color.DarkGreen, Nothing)
                                    DomVisDate = DomDate
                                    counts.Incriment("TotalDomic")
                                    DomCount += 1
                                Else
                                    'is the following read code the same day as another?
                                    'if the next read code is different then it is a separate visit
                                    If DomDate <> DomVisDate Then
                                        SVToolMain.addNode(DomNode, 12, DomDate.ToString("dd/MM/yyyy") & " - Phlebotomy Domiciliary Visit Done", "", "", Color.DarkGreen, Nothing)
                                        DomVisDate = DomDate
                                        counts.Incriment("TotalDomic")
                                        DomCount += 1
                                    End If
                                End If
                            End If
                        Next
                        'write the domciliary visits bakc to the dataset
                        PatientRow("DomiciliaryVisits") = DomCount
                        ' The visits group is attached only when it has entries.
                        If DomNode.Nodes.Count > 0 Then PatientNode.Nodes.Add(DomNode)

                        'Write the total points into the table
                        PatientRow("Points") = Criteria
                        ' A pass needs all six criteria, each adding one to Criteria. A passing
                        ' patient with no locus of care is exported too, with the payment of 0 set
                        ' above.
                        If Criteria = 6 Then
                            'Write the data to the export table
                            SVToolMain.AddToExport(MainDataSet, PatientRow, ServiceName, ServiceCode, LastLMCDate, paymentAmount, 0, 0)
                            totalPayment += paymentAmount
                            ThisPassed = True

                            'add to the total value of payments made by anticoagulation
                            If LastStopChecked Then
                                ' The claim and reject icons each have a variant for patients
                                ' whose service stopped during the year.
                                PatientNode.ImageIndex = TreeIcon.claim
                                PatientNode.SelectedImageIndex = TreeIcon.claim
                            Else
                                PatientNode.ImageIndex = TreeIcon.UselessClaim
                                PatientNode.SelectedImageIndex = TreeIcon.UselessClaim
                            End If
                        Else
                            ThisPassed = False
                            Info.ToolTipText = "Failing on:" & failTooltip
                            ' totalFail sums the payment each failing patient would have brought.
                            totalFail += paymentAmount
                            If LastStopChecked Then
                                PatientNode.ImageIndex = TreeIcon.reject
                                PatientNode.SelectedImageIndex = TreeIcon.reject
                            Else
                                PatientNode.ImageIndex = TreeIcon.UselessReject
                                PatientNode.SelectedImageIndex = TreeIcon.UselessReject
                            End If
                        End If
                        PatientRow("Pass") = ThisPassed
                        PatientNode.ForeColor = Color.BlueViolet

                        'Add to counters
                        If EligiblePatient Then
                            ' EligiblePatient is False only in South East with no care code, so
                            ' every other patient lands in Passed or Failed. Failed and no-care
                            ' patients may be force-claimed.
                            If ThisPassed Then
                                counts.Incriment("Passed")
                            Else
                                counts.Incriment("Failed")
                                Info.AllowForceClaim = True
                            End If
                        Else
                            'patient is not eligible because the locus of care is not recorded
                            Info.AllowForceClaim = True
                            If ThisPassed Then
                                counts.Incriment("noCare Pass")
                            Else
                                counts.Incriment("noCare Fail")
                            End If
                        End If

                        'write the node id to the dataset
                        PatientRow("NodeID") = nodes.addNode(PatientNode)

                    Else 'this node is an excluded node (i.e. the enhanced service was complete before the start of the financial year)
                        'Add node text
                        PatientNode.ForeColor = Color.DarkGray
                        'add this node to the output
                        TreeStopped.Nodes.Add(PatientNode)
                        ' Excluded patients get no criteria, no NodeID and no payment. Only the
                        ' Stopped count moves.
                        counts.Incriment("Stopped")
                    End If

                Catch ex As Exception
                    'i dont think we ever see this exception, but we should handle it anyway
                    Dim surname As String = "<invalid surname>"
                    ' The fields are read again with null checks, because a bad value in one of
                    ' them may be what raised the exception.
                    Dim forename As String = "<invalid forename>"
                    Dim dobText As String = "<invalid date of birth>"
                    Dim Chi As String = "<invalid CHInumber>"
                    If Not IsDBNull(PatientRow("Surname")) Then surname = PatientRow("Surname")
                    If Not IsDBNull(PatientRow("Forename")) Then forename = PatientRow("Forename")
                    If Not IsDBNull(PatientRow("DateOfBirth")) Then
                        If IsDate(PatientRow("DateOfBirth")) Then
                            Dim tempDate As Date = PatientRow("DateOfBirth")
                            dobText = tempDate.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(PatientRow("CHINumber")) Then Chi = PatientRow("CHINumber")
                    'add the patient to the unhandled exceptions error node
                    Dim errorNode As New TreeNode
                    errorNode.Text = surname & "; " & forename & "; DOB: " & dobText & "; CHI: " & Chi
                    errorNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(errorNode)
                    ' Enabled = False keeps the patient out of the grouped lists, which select
                    ' Enabled = True.
                    PatientRow("Enabled") = False
                End Try
                'increment progress
                progress += percentageStep
                ' ReportProgress takes an Integer, so the Decimal progress is rounded. Example: 3
                ' patients give steps of 33.33, reported as 33, 67 and 100.
                worker.ReportProgress(progress)
            Next
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Anti-Coagulation: Audit complete!")

            ' The "Test" setting gets these summaries, but DoAudit gives it the full-care path
            ' used outside South East, so its no-care count stays 0.
            If SVToolMain.CHP = "South East" Or SVToolMain.CHP = "Test" Then
                'create a breakdown for uncalimable patients for each read code trigger
                output.AddSummary("Number of patients with no locus of care recorded", counts.GetCount("noCare pass") + counts.GetCount("noCare fail"), "Patients are not eligible for payment unless locus of care is recorded", True)
                output.AddSummary("Number of patients currently on the register", counts.GetCount("onRegister"))
            End If

            output.AddSummary("Total Domiciliary Visits", counts.GetCount("TotalDomic"))
        Else
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Anti-Coagulation: Audit skipped - no patients found")
        End If

        'Add the contents of the excluded table to the list of excluded patients in the service tree node
        '***************************************************************************************************
        TreeStopped.Text = "Exclusions - Enhanced service complete before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")

        ' Global variable for availability of audit data
        AuditState = True
        Return counts.GetCount("passed")

    End Function
    ''' <summary>
    ''' Lists, for one patient, every record each criterion looked at, not only the record that
    ''' decided it. Each AuditTable row with this key adds a case to antiCoagDebug before fillTable
    ''' writes debugTable.
    ''' </summary>
    Public Sub DebugPatient(ByVal PatientKey As String, ByVal debugTable As DataTable)
        'Security is handled by the calling function, just make sure its not used by mistake
        'find patient in dataset
        Dim PatientRows() As DataRow = AuditTable.Select("PatientKey = '" & PatientKey & "'")
        If PatientRows.Length > 0 Then
            For Each row As DataRow In PatientRows
                Dim ServiceDate As Date = row.Item("StartDate")
                Dim LastLMCDate As Date = ServiceDate.Date
                Dim LastLMC As String = row.Item("Readcode")
                Dim HasEndedLMS As Boolean = False
                Dim ServiceNode As New TreeNode
                Dim OnService As Boolean = True
                Dim IsStopped As Boolean = False

                'Create a new dataset and import the rows based on searching the main dataset for the current patient
                Dim codes As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim patientScripts As DataTable = MainDataSet.Tables("Scripts").Clone
                Dim importRows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                For Each r As DataRow In importRows
                    codes.ImportRow(r)
                Next
                importRows = MainDataSet.Tables("Scripts").Select("PatientKey = '" & PatientKey & "'")
                For Each r As DataRow In importRows
                    patientScripts.ImportRow(r)
                Next

                'get rows for the start of the LMS
                Dim ServiceRows() As DataRow = codes.Select(ReadCodes.GetWhere("service"), "StartDate DESC, ReadCode")

                Dim StoppedAfterLastStart As Date = Nothing
                Dim subsequentReadCode As String = ""
                Dim LastStopChecked As Boolean = True

                'if no start then we need to check if the service was stopped before the audit start
                For Each r As DataRow In ServiceRows
                    Dim LMSdate As Date = r.Item("StartDate")
                    Dim LMSDateOnly As Date = LMSdate.Date
                    'If it is the most recent record ever, then we can trust it.
                    Select Case ReadCodes.GetFlag(r.Item("ReadCode"))
                        Case 1 'Last instance of start of LMS has been found...
                            'this may be 0. this is not a problem, but we cant break a 0 loop
                            If LMSDateOnly < LastLMCDate Then LastLMCDate = LMSDateOnly
                        Case Else
                            'This routine will kick out a stop read code that comes after the most recant lms but before the report start
                            If LMSDateOnly > LastLMCDate Then
                                StoppedAfterLastStart = LMSDateOnly
                                subsequentReadCode = r.Item("ReadCode")
                                LastStopChecked = False
                            Else
                                Exit For
                            End If
                    End Select
                Next r

                If Not LastStopChecked Then
                    If StoppedAfterLastStart < SVToolMain.startOfYear Then OnService = False
                End If

                If OnService Then
                    'look for service end events only after start of audit
                    Dim AuditFinishDate As Date
                    If IsStopped Then
                        AuditFinishDate = StoppedAfterLastStart
                    Else
                        AuditFinishDate = SVToolMain.AuditEnd
                    End If

                    Dim debugCase As ServiceDebug.DebugPatient = antiCoagDebug.addPatient(PatientKey, LastLMCDate, LastLMC, StoppedAfterLastStart, subsequentReadCode)

                    'If the practice is based in SE chp, then we are debugging for a potential factor that may affect payment.
                    If SVToolMain.CHP = "South East" Or SVToolMain.CHP = "Test" Then
                        'Get the the most recent LCC code ever (LCC1 and LCC2 for anticoag).
                        ServiceRows = codes.Select(ReadCodes.GetWhere("Care"), "StartDate DESC")

                        ' Every care code is listed newest first, with no pass or fail decision.
                        Dim careDebug As ServiceDebug.debugCriteria = debugCase.newCriteria("Care Type", ReadCodes.GetWhere("Care"))
                        For Each r As DataRow In ServiceRows
                            careDebug.addEvent(r.Item("ReadCode"), CDate(r.Item("StartDate")).Date, r.Item("Value"), r.Item("Source"), "")
                        Next
                    End If

                    'get the date the patient was converted to warfarin
                    Dim convertedToWarfarinDebug As ServiceDebug.debugCriteria = debugCase.newCriteria("Payment Criteria 1: Warfarin Treatment Started", ReadCodes.GetWhere("Started"))
                    Dim convertedToWarfarinDate As Date = Nothing
                    'If it is the most recent record ever, then we can trust it.
                    ServiceRows = codes.Select(ReadCodes.GetWhere("Started"), "StartDate DESC")
                    If ServiceRows.Length > 0 Then
                        Dim LMSDate As Date
                        Dim LMSDateOnly As Date
                        Dim found As Boolean = False
                        Dim Comment As String = ""
                        'Ignore any Warfarin treatment start times after the report end
                        For Each r As DataRow In ServiceRows
                            LMSDate = r.Item("StartDate")
                            LMSDateOnly = LMSDate.Date
                            Comment = ""
                            ' Every start code is listed, but only the newest one on or before
                            ' AuditEnd is taken as the conversion date, as in criterion 1.
                            If LMSDateOnly <= SVToolMain.AuditEnd And Not found Then
                                convertedToWarfarinDate = LMSDateOnly
                                Comment = "Most recent entry"
                                found = True
                                convertedToWarfarinDebug.passed = True
                            End If
                            convertedToWarfarinDebug.addEvent(r.Item("Readcode"), LMSDateOnly, "", r.Item("Source"), Comment)
                        Next

                    End If

                    'Find the first read code date possible (ignore any stops after this)
                    ServiceRows = codes.Select(ReadCodes.GetWhere("Stopped"), "StartDate ASC")
                    If ServiceRows.Length > 0 Then
                        Dim stoppedWarfarinDebug As ServiceDebug.debugCriteria = debugCase.newCriteria("Warfarin Treatment Stopped", ReadCodes.GetWhere("Stopped"))
                        stoppedWarfarinDebug.passed = True
                        Dim counted As Boolean = False
                        Dim Comment As String = ""
                        For Each r As DataRow In ServiceRows
                            Comment = ""
                            Dim StopWfDate As Date = r.Item("StartDate")
                            Dim StopWfDateOnly As Date = StopWfDate.Date
                            ' These rows are sorted oldest first, so the first stop after the
                            ' conversion date is the earliest one and later stops are only noted.
                            ' convertedToWarfarinDate is Date.MinValue when no start qualified,
                            ' and then every stop counts as after it.
                            If StopWfDateOnly > convertedToWarfarinDate Then
                                If counted Then
                                    Comment = "Additional warfarin treatment stopped recorded"
                                Else
                                    counted = True
                                    ' If that earliest stop falls before startOfYear, the stop
                                    ' criterion is marked failed.
                                    If StopWfDateOnly >= SVToolMain.startOfYear Then
                                        Comment = "Current Warfarin treatment stop date"
                                    Else
                                        Comment = "Warfarin treatment stopped before financial year start"
                                        stoppedWarfarinDebug.passed = False
                                    End If
                                End If
                            End If
                            stoppedWarfarinDebug.addEvent(r.Item("Readcode"), StopWfDateOnly, "", r.Item("source"), Comment)
                        Next
                    End If

                    'everyone must have had a warfarin script in the current financial year
                    DebugScript(patientScripts, debugCase, "BNFCode Like '0208%'", "Payment Criteria 2: Warfarin Script", SVToolMain.startOfYear, AuditFinishDate)

                    'everyone must have had one target INR since the start on warfarin
                    DebugDate(codes, debugCase, ReadCodes.GetWhere("TargetINR"), "Payment Criteria 3: Target INR", convertedToWarfarinDate, AuditFinishDate)

                    'everyone must have had one warfarin duration recorded since they started warfarin
                    DebugDate(codes, debugCase, ReadCodes.GetWhere("Duration"), "Payment Criteria 4: Duration", convertedToWarfarinDate, AuditFinishDate)

                    'everyone must have one many or fewer potential warfarin diagnoses ever. 
                    DebugDate(codes, debugCase, ReadCodes.GetWhere("Diagnosis"), "Payment Criteria 5: Diagnosis", Nothing, SVToolMain.AuditEnd)

                    'everyone must have had an entry existing for therapy.
                    DebugDate(codes, debugCase, ReadCodes.GetWhere("TherapyRec"), "Payment Criteria 6: Given Anti-coagulation therapy record", convertedToWarfarinDate, AuditFinishDate)
                End If

            Next

            'Create the datatable with the debug icon root
            antiCoagDebug.fillTable(PatientKey, debugTable, True)
        End If
    End Sub

    'Functions to handle auditing of individual criteria
    Private Function DoDateAudit(ByVal nodestate As Boolean, ByVal Dtable As DataTable, ByVal NodeName As TreeNode, ByVal SearchExpr As String, ByVal Subject As String, ByVal failToolTip As String, ByVal includeReadcode As Boolean, ByVal StartDate As Date, ByVal EndDate As Date) As result
        ' Checks one recorded-code criterion, comparing calendar dates only. With StartDate =
        ' Nothing (Date.MinValue), any record on or before EndDate passes. Otherwise a record must
        ' fall between StartDate and EndDate inclusive.
        Dim ReturnObject As New result
        'this boolean will say if the search criteria have produced any hits
        Dim DateMatch As Boolean = False
        'clone the input result set (that is based on the reference result set) return appropriate unique search hits in the same order
        Dim ResultSet() As DataRow = Dtable.Select(SearchExpr, "StartDate DESC")
        'if there are no values, then return with the default value - too bad.
        Dim ResultCount As Integer = ResultSet.Length
        Dim subtip As String = ""
        If ResultCount > 0 Then
            Dim ResultDateTime As Date
            Dim ResultDate As Date
            'does the search get narrowed to a specified start date and an end date
            If StartDate = Nothing Then
                'the search is assumed to be for the oldest result, so pass it if it happened any time before this service involvement ended
                For counter As Integer = 0 To ResultCount - 1
                    ' This is the end of the audit period
                    ResultDateTime = ResultSet(counter).Item("StartDate")
                    ResultDate = ResultDateTime.Date
                    If ResultDate <= EndDate Then
                        If includeReadcode Then SVToolMain.addNode(NodeName, 12, ResultDate.ToString("dd/MM/yyyy") & " - " & Subject & ": " & ResultSet(counter).Item("Readcode"), "", "", Color.DarkGreen, Nothing)
                        If Not includeReadcode Then SVToolMain.addNode(NodeName, 12, ResultDate.ToString("dd/MM/yyyy") & " - " & Subject, "Read code: " & ResultSet(counter).Item("Readcode"), Subject, Color.DarkGreen, Nothing)
                        ReturnObject.pass = True
                        ReturnObject.ReadCode = ResultSet(counter).Item("ReadCode")
                        Exit For
                    End If
                    If ResultDate < StartDate Then
                        SVToolMain.addNode(NodeName, 13, Subject & " not recorded", "Last result on " & ResultDate.ToString("dd/MM/yyyy") & vbCrLf & "Read code: " & ResultSet(counter).Item("ReadCode") & vbCrLf & failToolTip, Subject, Color.Red, Nothing)
                        Exit For
                    End If
                Next
            Else
                'the search is assumed to be for all results over a specified time
                For counter As Integer = 0 To ResultCount - 1
                    ' This is the end of the audit period
                    ResultDateTime = ResultSet(counter).Item("StartDate")
                    ' Rows come newest first. Rows after EndDate are skipped, the first row in
                    ' range passes, and the first row older than StartDate fails the check,
                    ' because every later row is older still. Example: a window of 01/04/2021 to
                    ' 31/03/2022 with records on 10/05/2022 and 03/02/2022 passes on 03/02/2022.
                    ResultDate = ResultDateTime.Date
                    ' If the date of this result is between the start and end date
                    If ResultDate >= StartDate And ResultDate <= EndDate Then
                        If includeReadcode Then SVToolMain.addNode(NodeName, 12, ResultDate.ToString("dd/MM/yyyy") & " - " & Subject & ": " & ResultSet(counter).Item("Readcode"), "", "", Color.DarkGreen, Nothing)
                        If Not includeReadcode Then SVToolMain.addNode(NodeName, 12, ResultDate.ToString("dd/MM/yyyy") & " - " & Subject & " recorded", "Read code: " & ResultSet(counter).Item("Readcode"), Subject, Color.DarkGreen, Nothing)
                        ReturnObject.pass = True
                        ReturnObject.ReadCode = ResultSet(counter).Item("ReadCode")
                        Exit For
                    End If
                    If ResultDate < StartDate Then
                        SVToolMain.addNode(NodeName, 13, Subject & " not recorded", "Last result on " & ResultDate.ToString("dd/MM/yyyy") & "(Read code: " & ResultSet(counter).Item("Readcode") & ")" & vbCrLf & failToolTip, Subject, Color.Red, Nothing)
                        ReturnObject.pass = False
                        ReturnObject.failReason = "Last result on " & ResultDate.ToString("dd/MM/yyyy") & ". " & failToolTip
                        Exit For
                    End If
                Next
            End If
            If Not ReturnObject.pass And String.IsNullOrEmpty(ReturnObject.failReason) Then
                SVToolMain.addNode(NodeName, 13, Subject & " not recorded", "No result recorded on or before " & EndDate.ToString("dd/MM/yyyy") & vbCrLf & failToolTip, Subject, Color.Red, Nothing)
                ReturnObject.failReason = "No result recorded on or before " & EndDate.ToString("dd/MM/yyyy") & ". " & failToolTip
            End If
        Else
            ' No matching record of any date gives a fail with a reason for the fails list.
            SVToolMain.addNode(NodeName, 13, Subject & " not recorded", "No result recorded ever" & vbCrLf & failToolTip, Subject, Color.Red, Nothing)
            ReturnObject.pass = False
            ReturnObject.failReason = "No result recorded ever. " & failToolTip
        End If
        Return ReturnObject
    End Function
    ''' <summary>
    ''' Checks that a prescription matching searchExpr was issued between StartDate and EndDate
    ''' inclusive, comparing calendar dates. NodeState controls whether any tree node is added.
    ''' NoTextOnFail suppresses only the fail node, and failReason is still set.
    ''' </summary>
    Private Function DoScriptAudit(ByVal NodeState As Boolean, ByVal Dtable As DataTable, ByVal NodeName As TreeNode, ByVal searchExpr As String, ByVal subject As String, ByVal FailTooltip As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal NoTextOnFail As Boolean, ByVal includeDrugName As Boolean) As result
        'Function to audit a script based item
        'Dtable : we take which ever table that gets passed to us, filtered based on the search params.
        'NodeName : The node that the material is usually added to
        'NodeState : Should the information returned about this medication be 
        '             added to the node
        'NoTextOnFail : This subject does not form part of a critera, and should not add text to a node
        '               if invalid.
        Dim ReturnObject As New result

        'We need to test if the search criteria have produced any hits
        'return appropriate search hits, most recent issue first
        Dim ResultCount As Integer
        Dim ResultSet() As DataRow = Dtable.Select(searchExpr, "DateIssued DESC")
        ResultCount = ResultSet.Length
        If ResultCount > 0 Then
            Dim ResultDateTime As Date
            Dim ResultDate As Date
            'the search is assumed to be for all results over a specified time
            For Each row As DataRow In ResultSet
                ResultDateTime = row.Item("DateIssued")
                ResultDate = ResultDateTime.Date
                ' If the date of this result is between the start and end date
                If ResultDate >= StartDate And ResultDate <= EndDate Then
                    'Do we need to add the material to a tree node structure.
                    If NodeState Then
                        If includeDrugName Then
                            SVToolMain.addNode(NodeName, 0, ResultDate.ToString("dd/MM/yyyy") & " - " & subject & ": " & row.Item("DrugName"), "", "", Color.DarkGreen, Nothing)
                        Else
                            SVToolMain.addNode(NodeName, 12, ResultDate.ToString("dd/MM/yyyy") & " - " & subject & " prescription", "", "", Color.DarkGreen, Nothing)
                        End If
                    End If
                    ReturnObject.pass = True
                    Exit For
                End If
            Next
        End If
        ' if no result add a fali condition to the node and return an invalid result.
        If Not ReturnObject.pass Then
            ' The fail node is skipped when NoTextOnFail is set, but the fail reason below is
            ' always filled.
            If NodeState And Not NoTextOnFail Then
                SVToolMain.addNode(NodeName, 13, "No prescription for " & subject & " found", FailTooltip, subject, Color.Red, Nothing)
            End If
            ReturnObject.failReason = "No prescription for " & subject & " found. " & FailTooltip
        End If
        Return ReturnObject
    End Function

    ''' <summary>
    ''' Debug counterpart of DoDateAudit. Every matching record is listed newest first, each record
    ''' inside the window is marked, and the criterion passes if any record is inside the window.
    ''' </summary>
    Private Sub DebugDate(ByVal Dtable As DataTable, ByRef p As ServiceDebug.DebugPatient, ByVal filter As String, ByVal Subject As String, ByVal StartDate As Date, ByVal EndDate As Date)
        Dim debugCriteria As ServiceDebug.debugCriteria = p.newCriteria(Subject, filter)
        'this boolean will say if the search criteria have produced any hits
        Dim DateMatch As Boolean = False
        'clone the input result set (that is based on the reference result set) return appropriate unique search hits in the same order
        Dim ResultSet() As DataRow = Dtable.Select(filter, "StartDate DESC")
        Dim comment As String = ""
        'if there are no values, then return with the default value - too bad.
        If ResultSet.Length > 0 Then
            Dim ResultDateTime As Date
            Dim ResultDate As Date
            'does the search get narrowed to a specified start date and an end date
            If StartDate = Nothing Then
                'the search is assumed to be for the oldest result, so pass it if it happened any time before this service involvement ended
                For Each row As DataRow In ResultSet
                    comment = ""
                    ' This is the end of the audit period.
                    ResultDateTime = row.Item("StartDate")
                    ResultDate = ResultDateTime.Date
                    If ResultDate <= EndDate Then
                        debugCriteria.passed = True
                        comment = "Passed on this entry"
                    End If
                    debugCriteria.addEvent(row.Item("ReadCode"), ResultDate, "", row.Item("Source"), comment)
                Next
            Else
                'the search is assumed to be for all results over a specified time
                For Each row As DataRow In ResultSet
                    comment = ""
                    ' This is the end of the audit period
                    ResultDateTime = row.Item("StartDate")
                    ResultDate = ResultDateTime.Date
                    ' If the date of this result is between the start and end date
                    If ResultDate >= StartDate And ResultDate <= EndDate Then
                        debugCriteria.passed = True
                        comment = "Passed on this entry"
                    End If
                    debugCriteria.addEvent(row.Item("ReadCode"), ResultDate, "", row.Item("Source"), comment)
                Next
            End If
        End If
    End Sub
    Private Sub DebugScript(ByVal Dtable As DataTable, ByVal p As ServiceDebug.DebugPatient, ByVal filter As String, ByVal subject As String, ByVal StartDate As Date, ByVal EndDate As Date)
        Dim debugCriteria As ServiceDebug.debugCriteria = p.newCriteria(subject, filter)
        'Function to debug a script based item
        'Dtable : we take which ever table that gets passed to us, filtered based on the search params.
        Dim passed As Boolean = False
        'We need to test if the search criteria have produced any hits
        'return appropriate search hits, most recent issue first
        Dim ResultCount As Integer
        Dim ResultSet() As DataRow = Dtable.Select(filter, "DateIssued DESC")
        ResultCount = ResultSet.Length
        If ResultCount > 0 Then
            Dim ResultDateTime As Date
            Dim ResultDate As Date
            Dim comment As String

            For Each row As DataRow In ResultSet
                comment = ""
                ResultDateTime = row.Item("DateIssued")
                ResultDate = ResultDateTime.Date
                ' If the date of this result is between the start and end date
                If ResultDate >= StartDate And ResultDate <= EndDate Then
                    comment = "Passed on this entry"
                    debugCriteria.passed = True
                End If
                ' A row older than the window is marked failed only while no newer row has passed.
                ' When none passes, every older row carries the mark.
                If ResultDate < StartDate And Not debugCriteria.passed Then
                    comment = "Failed on this entry"
                End If
                debugCriteria.addEvent(row.Item("BNFCode"), ResultDate, row.Item("DrugName"), "Script", comment)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Handles both the Register menu item and the tab button. Prints AuditTable as DoAudit filled
    ''' it, so before an audit the report has no rows.
    ''' </summary>
    Private Sub ReportRegister(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRegister.Click, btnRegister.Click
        'create the report viewer
        Dim reportForm As New Reports
        Dim reportObject As New hi_AntiCoag_Register
        'set the report viewer title
        reportForm.Text = "EScro SV: Anti-Coagulation Monitoring Enhanced Service Register"
        reportForm.CrystalReportViewer1.ReportSource = reportObject
        reportObject.SetDataSource(AuditTable)

        'Set the practice name parameter
        reportObject.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        ' These names must match parameters defined in the hi_AntiCoag_Register report.
        reportObject.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        reportObject.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        'Only at the end is it appropriate to load the report and
        'add the data from the generated table
        reportForm.Show()
    End Sub

    'Functions to create nodes
    Public Sub createNodes()
        'dont run this is audit is not complete
        If AuditState Then
            ' Runs only after DoAudit has finished. The patient grouping is built first, then the
            ' exclusion and error nodes are added.
            groupByFullList()
            'if we have no results then docutments does not need to be added as a node to the service tree view
            If TreeStopped.Nodes.Count > 0 Then
                TreeStopped.Collapse()
                Tab.addNode(TreeStopped)
            End If

            ' The error nodes follow the error menu's checked state. ToggleErrors adds or removes
            ' them when that state changes later.
            If errorMenu.Checked Then
                'show nodes if populated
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
    ''' Alternative grouping into Passed and Failed, each with a no-locus-of-care counterpart. The
    ''' headings show the counters from DoAudit.
    ''' </summary>
    Private Sub groupByPass()
        'clear any existing nodes from previous runs
        Tab.clearTree()
        'Create the new nodes to be added to
        Dim PassNode As New TreeNode("Passed (" & counts.GetCount("passed").ToString & ")")
        PassNode.ImageIndex = 12
        PassNode.SelectedImageIndex = 12

        Dim FailNode As New TreeNode("Failed (" & counts.GetCount("Failed").ToString & ")")
        FailNode.ImageIndex = 13
        FailNode.SelectedImageIndex = 13

        Dim PassUnclaimedNode As New TreeNode("Passed - Locus of care not recorded (" & counts.GetCount("noCare Pass").ToString & ")")
        PassUnclaimedNode.ImageIndex = 12
        PassUnclaimedNode.SelectedImageIndex = 12
        PassUnclaimedNode.Tag = TreeInfo.ToolTipOnly("If your practice only provides full care you can set the SV tool to default all patients to full care in the settings", "")

        Dim FailUnclaimedNode As New TreeNode("Failed - Locus of care not recorded (" & counts.GetCount("noCare Fail").ToString & ")")
        FailUnclaimedNode.ImageIndex = 13
        FailUnclaimedNode.SelectedImageIndex = 13
        FailUnclaimedNode.Tag = TreeInfo.ToolTipOnly("If your practice only provides full care you can set the SV tool to default all patients to full care in the settings", "")

        'Create a processable datarowset that actually contains the data that must be processed
        Dim AuditResultSet() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each row As DataRow In AuditResultSet
            'sort the included patients into nodes
            If row.Item("Included") Then
                'Get the correct node to add from the arraylist
                Dim ParentNode As TreeNode = nodes.getNode(row.Item("NodeID"))
                ParentNode.Collapse()
                ' This text must match the CareLabel that DoAudit sets when no care code is found.
                If row.Item("CarePlan") = "Not Registered" Then
                    If row.Item("Pass") Then
                        PassUnclaimedNode.Nodes.Add(ParentNode)
                    Else
                        FailUnclaimedNode.Nodes.Add(ParentNode)
                    End If
                Else
                    If row.Item("Pass") Then
                        PassNode.Nodes.Add(ParentNode)
                    Else
                        FailNode.Nodes.Add(ParentNode)
                    End If
                End If
            End If
        Next
        If PassNode.Nodes.Count > 0 Then Tab.addNode(PassNode)
        If FailNode.Nodes.Count > 0 Then Tab.addNode(FailNode)
        If PassUnclaimedNode.Nodes.Count > 0 Then Tab.addNode(PassUnclaimedNode)
        If FailUnclaimedNode.Nodes.Count > 0 Then Tab.addNode(FailUnclaimedNode)
    End Sub

    ''' <summary>
    ''' Groups the included, enabled patients, sorted by name and birth date, into the complete list
    ''' and the locus-of-care-not-recorded list. Stopped and errored patients are absent because
    ''' DoAudit set Included or Enabled to False for them.
    ''' </summary>
    Private Sub groupByFullList()
        'clear any existing nodes
        Tab.clearTree()

        'Create the new nodes to be added to
        Dim AllNode As New TreeNode("Complete List (" & (counts.GetCount("passed") + counts.GetCount("Failed")) & ")")
        AllNode.Tag = TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("passed").ToString & vbNewLine & "Failed: " & counts.GetCount("Failed").ToString, "")

        Dim UnclaimedNode As New TreeNode("Locus of care not recorded (" & (counts.GetCount("NoCare Pass") + counts.GetCount("NoCare Fail")) & ")")
        UnclaimedNode.Tag = TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("noCare Pass").ToString & vbNewLine & "Failed: " & counts.GetCount("noCare Fail"), "")

        'Create a processable datarowset that actually contains the data that must be processed
        Dim AuditResultSet() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each row As DataRow In AuditResultSet
            'sort the included patients into nodes
            If row.Item("Included") Then
                'Get the correct node to add from the arraylist
                Dim ParentNode As TreeNode = nodes.getNode(row.Item("NodeID"))
                ParentNode.Collapse()
                ' This text must match the CareLabel that DoAudit sets when no care code is found.
                If row.Item("CarePlan") = "Not Registered" Then
                    UnclaimedNode.Nodes.Add(ParentNode)
                Else
                    AllNode.Nodes.Add(ParentNode)
                End If
            End If
        Next
        ' The complete list opens expanded only when there is no locus-of-care list beside it.
        If AllNode.Nodes.Count > 0 And UnclaimedNode.Nodes.Count = 0 Then AllNode.Expand()
        If AllNode.Nodes.Count > 0 Then Tab.addNode(AllNode)
        If UnclaimedNode.Nodes.Count > 0 Then Tab.addNode(UnclaimedNode)
    End Sub

End Class
