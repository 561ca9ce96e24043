' Audits patients for an alcohol screening and brief intervention service. FillPatients turns
' trigger codes from the main data set into audit rows. AuditPatient splits each patient's trigger
' codes into presentation cycles. For each cycle it looks for a screening decline, a positive
' screening by another agency, a FAST score and a brief intervention code, and builds a tree of
' findings. The cycles are then folded into patient-level scores, claim counts and payments, which
' CompleteAudit and Summary report. LocalNodes regroups the stored patient nodes by status or as
' one list, DebugPatient replays the cycle checks as logged criteria, and two handlers open
' reports over the audit table.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain

''' <summary>
''' Overrides the audit hooks FillPatients, AuditPatient, CompleteAudit, LocalNodes and
''' DebugPatient. The instance state held here, the exclusions tree and the counters, builds up over
''' one audit run, and ResetService replaces the exclusions tree between runs.
''' </summary>
Public Class hi_AlcoholBI_New
    Inherits EnhancedService

    ''' <summary>
    ''' Collects the nodes of patients for whom AuditPatient created no presentation cycle.
    ''' LocalNodes shows it only when it has children.
    ''' </summary>
    Dim TreeExclude As New TreeNode("Exclusions")
    ''' <summary>
    ''' Grouping choice read by LocalNodes: "Status" (checked by default in the constructor) calls
    ''' GroupBySatus, and "Patient" calls GroupByAtoZ.
    ''' </summary>
    Dim radioBtnByPass As New RadioButton
    Dim radioBtnFullList As New RadioButton

    ''' <summary>
    ''' Declared WithEvents so PaymentReport and AwaitingBIReport can bind to their Click events
    ''' through Handles clauses; the menu item and the button of each pair open the same report.
    ''' </summary>
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    Private WithEvents menuAwaitingBI As New ToolStripMenuItem("Awaiting Brief Intervention")

    Private WithEvents BtnPayment As New Button
    Private WithEvents BtnAwaitingBI As New Button

    ''' <summary>
    ''' Typed reference to the same object the constructor also assigns to MyBase.counts, so
    ''' increments made here are seen by base code through either field.
    ''' </summary>
    Protected counts As AlcoholBICounts

    ''' <summary>
    ''' Counters updated by AuditPatient and read by CompleteAudit and Summary. The Patient-prefixed
    ''' counters are raised once per audited patient whose cycles show the condition. The claim
    ''' counters are split by period: the audit period (AuditStart to AuditEnd), the financial year
    ''' (startOfYear to AuditEnd) and the whole contract.
    ''' </summary>
    Protected Class AlcoholBICounts
        Inherits CountsClass

        Public ScreeningClaims As CountItem = NewCount()
        Public BIClaims As CountItem = NewCount()

        Public PatientScreenedByOther As CountItem = NewCount()
        Public ScreeningByOther As CountItem = NewCount()
        Public FASTComplete As CountItem = NewCount()
        Public PatientCompletedFAST As CountItem = NewCount()
        Public AUDIT As CountItem = NewCount()

        Public PatientOfferedBI As CountItem = NewCount()
        Public BIOffered As CountItem = NewCount()
        Public PatientprovidedBI As CountItem = NewCount()
        Public ProvidedBI As CountItem = NewCount()
        Public BIDeclined As CountItem = NewCount()

        Public PatientGivenLeaflet As CountItem = NewCount()
        Public GivenLeaflet As CountItem = NewCount()
        Public EligiblePatients As CountItem = NewCount()
        Public PatientsScreened As CountItem = NewCount()

        Public ScreeningDeclined As CountItem = NewCount()

        Public BIOther As CountItem = NewCount()

        Public FASTPositive As CountItem = NewCount()

        Public PatientBIByOther As CountItem = NewCount()

        Public FailBI As CountItem = NewCount()
        Public FailScreening As CountItem = NewCount()

        Public Social As CountItem = NewCount()
        Public Occupational As CountItem = NewCount()
        Public Psychiatric As CountItem = NewCount()
        Public Physical As CountItem = NewCount()
        Public NotRecorded As CountItem = NewCount()

        Public PossiblePaymentScreen As CountItem = NewCount()
        Public PossiblePaymentBI As CountItem = NewCount()

        Public ScreeningClaimsThisYear As CountItem = NewCount()
        Public ScreeningClaimsThisContract As CountItem = NewCount()
        Public BIClaimsThisYear As CountItem = NewCount()
        Public BIClaimsThisContract As CountItem = NewCount()

        Public PatientsBeingClaimedFor As CountItem = NewCount()

        Public PatientClaimsThisYear As CountItem = NewCount()

        Public PatientDeclinedScreening As CountItem = NewCount()

        Public PatientDeclinedBI As CountItem = NewCount()

    End Class

    ''' <summary>
    ''' One presentation cycle, running from a trigger date to the day before the next later
    ''' trigger, or to AuditEnd. AuditPatient and DebugPatient set the Boolean fields and FASTscore
    ''' while scanning codes, and the read-only properties derive the screening and brief
    ''' intervention states from them. The fields must therefore be filled before those properties
    ''' are read.
    ''' </summary>
    Protected Class PresentationCycle
        Public ScreeningByOther As Boolean = False
        Public ScreeningDeclined As Boolean = False
        Public FASTCompleted As Boolean = False
        Public DailyCompleted As Boolean = False
        Public WeeklyCompleted As Boolean = False
        Public NoScreening As Boolean = False
        ''' <summary>
        ''' Start of the window searched for a brief intervention: the FAST date, or the date of the
        ''' other agency's positive screening. It stays Nothing (the minimum date) when neither was
        ''' found.
        ''' </summary>
        Public FASTdate As Date = Nothing

        Public BIDeclined As Boolean = False
        Public BIByOther As Boolean = False
        Public BIRecorded As Boolean = False

        ''' <summary>
        ''' Only a FAST record makes screening complete; screening by another agency and declines
        ''' are tracked by their own flags.
        ''' </summary>
        Public ReadOnly Property ScreeningComplete As Boolean
            Get
                Return FASTCompleted
            End Get
        End Property

        Private c_BIIncomplete As Boolean = False

        Private c_BIComplete As Boolean = False

        ''' <summary>
        ''' True when screening is still owed: it was neither declined nor done by another agency,
        ''' and no FAST record was found in the cycle. Example: no decline, no other-agency code and
        ''' no FAST row gives True.
        ''' </summary>
        Public ReadOnly Property ScreeningIncomplete As Boolean
            Get
                If Not ScreeningByOther And Not ScreeningDeclined Then
                    Return Not FASTCompleted
                Else
                    Return False
                End If
            End Get
        End Property

        Public ReadOnly Property BIIncomplete As Boolean
            Get
                If ScreeningDeclined Then
                    Return False
                ElseIf BIDeclined Then
                    Return False
                ElseIf BIByOther Then
                    Return False
                ElseIf ScreeningComplete Or ScreeningByOther Then
                    'Brief Intervention should be recorded
                    If BIRecorded Then
                        'If BI recording is complete, but no FAST result is recorded, set BI as Incomplete
                        If ScreeningComplete And Not FASTResultRecorded Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        'If screening is complete, BI has been indicated and no BI is recorded = BI incomplete
                        If ScreeningComplete And BIIndicated Or ScreeningByOther Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else
                    'If screening hasn't been completed but a BI has been reported
                    If BIRecorded Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Complete only when a BI was recorded after a qualifying screen: a positive screen by
        ''' another agency, or a FAST score above 2. Example: FASTscore 3 with BIRecorded gives
        ''' True; FASTscore 0 with BIRecorded gives False.
        ''' </summary>
        Public ReadOnly Property BIComplete As Boolean
            Get
                If (ScreeningByOther Or (ScreeningComplete And FASTscore > 2)) And BIRecorded Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' True when a BI is indicated but has not been completed, given by another agency or
        ''' declined. AuditPatient reads it on the patient's latest cycle to set row.AwaitingBI.
        ''' </summary>
        Public ReadOnly Property AwaitingBI As Boolean
            Get
                If BIIndicated And Not BIComplete And Not BIByOther And Not BIDeclined Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public BIOffered As Boolean = False
        Public LeafletGiven As Boolean = False
        Public OnES As Boolean = False
        ''' <summary>
        ''' -1 means no score was read. Banded text values are stored as 0, 3 or 8, so the &gt; 2
        ''' test in FASTpositive, BIIndicated and BIComplete gives the right answer for each band.
        ''' </summary>
        Public FASTscore As Integer = -1

        Private c_Sign74Category As String = ""
        Private c_CycleStart As Date
        Private c_CycleEnd As Date

        ''' <summary>
        ''' The cycle bounds are fixed here and exposed read-only, so only the cycle-building code
        ''' in AuditPatient and DebugPatient decides them.
        ''' </summary>
        Public Sub New(CycleStart As Date, CycleEnd As Date)
            c_CycleStart = CycleStart
            c_CycleEnd = CycleEnd
        End Sub

        Public ReadOnly Property Sign74Category As String
            Get
                Return c_Sign74Category
            End Get
        End Property

        Public ReadOnly Property CycleStart As Date
            Get
                Return c_CycleStart
            End Get
        End Property

        Public ReadOnly Property CycleEnd As Date
            Get
                Return c_CycleEnd
            End Get
        End Property

        ''' <summary>
        ''' A score of 3 or more is positive: 2 gives False and 3 gives True.
        ''' </summary>
        Public ReadOnly Property FASTpositive As Boolean
            Get
                If FASTscore > 2 Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Only the -1 marker counts as unrecorded; any other value, including another negative
        ''' one, counts as a recorded result.
        ''' </summary>
        Public ReadOnly Property FASTResultRecorded As Boolean
            Get
                If FASTscore = -1 Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        ''' <summary>
        ''' Either a positive FAST score or a positive screen by another agency calls for a brief
        ''' intervention.
        ''' </summary>
        Public ReadOnly Property BIIndicated As Boolean
            Get
                If FASTscore > 2 Or ScreeningByOther Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Date of the provided BI chosen for this cycle. It is set only when the chosen code has
        ''' flag 1, and it becomes the patient's BIdate for claim period checks.
        ''' </summary>
        Public BIdate As Date = Nothing
    End Class

    ''' <summary>
    ''' Per-claim amounts used by AddClaim, CompleteAudit and the payment report. Example: 3
    ''' screening claims and 2 BI claims give 3 × 5 + 2 × 35 = 85.
    ''' </summary>
    Protected Const PaymentScreening As Decimal = 5
    Protected Const PaymentBI As Decimal = 35

    ''' <summary>
    ''' Registers the code groups that AuditPatient, DebugPatient and FillPatients select by, and
    ''' sets up the report and grouping controls.
    ''' </summary>
    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Alcohol Brief Interventions", False)

        counts = New AlcoholBICounts
        ' The base class gets the same object, so its own use of counts sees these derived
        ' counters.
        MyBase.counts = counts

        'Add readcodes (Readcodes returning clinician fills in fields attached to the enhanced service)
        readcodes.AddTrigger("", 0, "9O13.", "9k16.")

        ' The "Trigger" group repeats the AddTrigger codes, so AuditPatient selects from a
        ' patient's history the same codes that FillPatients used to create the rows. "9k16." is
        ' also in the FAST group, so a FAST entry both opens a cycle and can complete its
        ' screening.
        readcodes.Add("Trigger", "", 0, "9O13.", "9k16.")

        readcodes.Add("Alcohol Users", "", 1, "9k1..")
        readcodes.Add("Alcohol Users", "", 2, "9k12.")
        readcodes.Add("Other", "Positive screening by other agency", 0, "9O...")
        readcodes.Add("FAST", "FAST Questionnaire completed", 0, "9k16.")
        readcodes.Add("Screen Declined", "Alcohol screening declined/not required", 0, "8IA7.")
        readcodes.Add("Weekly Consumption", "", 0, "136V.", "136..")
        readcodes.Add("Daily Consumption", "", 0, "1362.", "1363.", "1364.", "1365.", "1366.", "136X.", "136Z.")
        ' The third argument is the flag returned later by readcodes.GetFlag. In the BI group, 1
        ' means provided, 2 means provided by another agency and 3 means declined. The BI search
        ' keeps the highest flag on the latest date, so a decline outranks a provision recorded on
        ' the same day.
        readcodes.Add("BI", "Brief intervention provided", 1, "9k1A.", "6792.")
        readcodes.Add("BI", "Brief intervention provided by other agency", 2, "9k14.")
        readcodes.Add("BI", "Brief intervention declined", 3, "6782.", "8IAF.")
        readcodes.Add("Leaflet", "Alcohol leaflet given", 0, "8CE1.")

        'excluded items
        TreeExclude.Tag = TreeInfo.ToolTipOnly("These patients are currently or were being treated under the" & vbNewLine & _
                                "Alcohol Users enhanced service this financial year", "Excluded Patients")

        radioBtnByPass.Text = "Status"
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Patient"

        BtnPayment.Text = "Payment"
        BtnAwaitingBI.Text = "Awaiting BI"

        AddReportMenuItems(menuPayment, menuFails, menuAwaitingBI)
        AddReportButtons(BtnPayment, BtnFails, BtnAwaitingBI)
        AddGroupButtons(radioBtnByPass, radioBtnFullList)

    End Sub

    ''' <summary>
    ''' Works in three stages. It splits the trigger codes into PresentationCycle objects and tests
    ''' each cycle's screening and BI codes, folds the cycles into patient-level flags and best
    ''' scores, then updates counts, claims, row text and icons. It returns row.Included, which is
    ''' True only when at least one cycle was created; excluded patients go to TreeExclude instead
    ''' of the shared node list.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        ' PatientRow must be an AlcoholBIPatientsRow; the implicit conversion fails at run time
        ' for any other row type.
        Dim row As AuditData.AlcoholBIPatientsRow = PatientRow

        'Create patient node
        Dim Patient As New TreeNode
        Patient.ForeColor = Color.BlueViolet
        pInfo.AllowDebug = True
        pInfo.IsMainNode = True
        Patient.Tag = pInfo
        Patient.Text = pInfo.NodeText(Nothing, "")

        'Get readcodes for current patient between audit dates
        Dim PatientsReadcodes As DataTable = GetPatientsReadcodes(row.PatientKey)

        'Retrieve Alcohol Screening specific readcodes
        Dim TriggerRows As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Trigger"), "StartDate ASC")
        Dim FASTscreen As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("FAST"), "StartDate ASC")
        Dim ScreenDeclined As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Screen Declined"), "StartDate ASC")
        Dim ScreenBiOther As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Other"), "StartDate ASC")

        ' Sorted newest first, so the BI search meets the latest date in a window first and can
        ' stop at the first older date.
        Dim DataBI As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("BI"), "StartDate DESC")

        Dim DataLeaflets As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Leaflet"), "StartDate ASC")
        Dim dataDailyConsumption As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Daily Consumption"), "StartDate ASC")
        Dim dataWeeklyConsumption As RCData.ReadcodesRow() = PatientsReadcodes.Select(readcodes.GetWhere("Weekly Consumption"), "StartDate ASC")

        ' Starts as Nothing (the minimum date), so the first trigger always differs from it. A
        ' later trigger on the same day as the previous one is skipped, so several trigger codes
        ' on one day make a single cycle.
        Dim previousCycleStart As Date = Nothing

        'Hold patients ES periods and ES requirements
        Dim patientCycles As New ObjectModel.Collection(Of PresentationCycle)

        'Loop readcodes by start date in ascending order (oldest first)
        For count = 0 To TriggerRows.Length - 1

            Dim eventDateTime As Date = CDate(TriggerRows(count)("StartDate"))
            ' Triggers on or before this fixed contract cut-off date are ignored entirely and do
            ' not update previousCycleStart.
            If eventDateTime.Date > #4/1/2014# Then

                Dim ClinicalPresentation As Date = CDate(TriggerRows(count)("StartDate"))
                Dim cycleStart As Date = ClinicalPresentation.Date

                ' StartDate is passed in by the caller, so presentations earlier in the patient's
                ' history do not open cycles.
                If cycleStart >= StartDate And cycleStart <> previousCycleStart Then
                    'Set the end of the cycle to the day before the next presentation or to the audit end
                    Dim cycleEnd As Date = AuditEnd

                    If count = TriggerRows.Length - 1 Then
                        'If the readcode is the last set the end date to the end of the audit
                        cycleEnd = AuditEnd
                    Else
                        ' The scan starts at the current trigger, whose date fails the > test, and
                        ' stops at the first later date. Example: triggers on the 10th, the 10th
                        ' and the 20th give a cycle from the 10th to the 19th, skip the second
                        ' 10th, and give a cycle from the 20th to AuditEnd.
                        For loopCount2 = count To TriggerRows.Length - 1
                            eventDateTime = CDate(TriggerRows(loopCount2)("StartDate"))
                            Dim NextClinicalPresentation As Date = eventDateTime.Date
                            If NextClinicalPresentation > cycleStart Then
                                'Set new start date
                                eventDateTime = NextClinicalPresentation.AddDays(-1)
                                cycleEnd = eventDateTime.Date
                                Exit For
                            End If
                        Next
                    End If

                    'Create sub node for cycle
                    Dim cycleNode As TreeNode = addNode(Patient, TreeIcon.BOOK, cycleStart.ToString("dd/MM/yyyy") & " - Clinical presentation or suspicion", "", "", Color.Black, Nothing)
                    cycleNode.Tag = pInfo.Clone

                    'Create New Cycle object for current cycle and add to collection
                    Dim cyclePresentation As New PresentationCycle(cycleStart, cycleEnd)
                    patientCycles.Add(cyclePresentation)

                    addNode(cycleNode, TreeIcon.BOOK, "Alcohol Screening", "", "", Color.Blue, Nothing)

                    ' A decline counts from the cycle start with no upper bound, so a decline
                    ' dated in a later cycle also marks this one. Only the earliest such row is
                    ' shown.
                    For loopCount = 0 To ScreenDeclined.Length - 1
                        Dim declined As DataRow = ScreenDeclined(loopCount)
                        eventDateTime = CDate(declined("StartDate"))
                        Dim nowDeclined As Date = eventDateTime.Date
                        If nowDeclined >= cycleStart Then
                            'Code indicates screening is not required or the patient declined
                            addNode(cycleNode, TreeIcon.BOOK, nowDeclined.ToString("dd/MM/yyyy") & " - Alcohol screening declined", "Readcode: " & declined("Readcode"), "Alcohol Screening", Color.DarkGray, Nothing)
                            cyclePresentation.ScreeningDeclined = True
                            Exit For
                        End If
                    Next

                    'If screening was not declined look for positive screening by other agency
                    If Not cyclePresentation.ScreeningDeclined Then
                        ' Uses the same open-ended window. The other agency's date becomes
                        ' FASTdate so that the BI search starts from it.
                        For loopCount = 0 To ScreenBiOther.Length - 1
                            Dim decliner As DataRow = ScreenBiOther(loopCount)
                            eventDateTime = CDate(decliner("StartDate"))
                            Dim nowDeclined As Date = eventDateTime.Date
                            If nowDeclined >= cycleStart Then
                                'Code indicates the patient was screened positive by another agency
                                cyclePresentation.FASTdate = nowDeclined
                                addNode(cycleNode, TreeIcon.BOOK, nowDeclined.ToString("dd/MM/yyyy") & " - Positive screening by other agency", "Readcode: " & decliner("Readcode"), "Alcohol Screening", Color.DarkGray, Nothing)
                                addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention Indicated", "", "", Color.Blue, Nothing)
                                cyclePresentation.ScreeningByOther = True
                                Exit For
                            End If
                        Next
                    End If

                    'If screening by other agency and screening declined were not found look for an FAST score result
                    If Not cyclePresentation.ScreeningByOther And Not cyclePresentation.ScreeningDeclined Then
                        ' FAST is read only when neither a decline nor other-agency screening
                        ' matched. The check is on or after the presentation date and not after
                        ' the cycle end.
                        For loopCount = 0 To FASTscreen.Length - 1
                            Dim fast As DataRow = FASTscreen(loopCount)
                            eventDateTime = CDate(fast("StartDate"))
                            Dim nowFast As Date = eventDateTime.Date
                            If nowFast >= cycleStart And nowFast <= cycleEnd Then
                                Dim val As String = fast("Value")
                                ' Banded values are matched by text first. The stored number is
                                ' the band's lower bound (8 for above 7), so the > 2 comparisons
                                ' treat each band correctly.
                                If val.Contains("Score: 0 - 2") Then
                                    cyclePresentation.FASTscore = 0
                                    addNode(cycleNode, TreeIcon.TICK, nowFast.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: 0 - 2", "Read code: " & fast("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                    addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention not indicated - FAST score negative", "", "", Color.Blue, Nothing)
                                ElseIf val.Contains("Score: 3 - 7") Then
                                    cyclePresentation.FASTscore = 3
                                    addNode(cycleNode, TreeIcon.TICK, nowFast.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: 3 - 7", "Read code: " & fast("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                    addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention Indicated", "", "", Color.Blue, Nothing)
                                ElseIf val.Contains("Score: > 7") Then
                                    cyclePresentation.FASTscore = 8
                                    addNode(cycleNode, TreeIcon.TICK, nowFast.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: > 7", "Read code: " & fast("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                    addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention Indicated", "", "", Color.Blue, Nothing)
                                Else
                                    ' Otherwise the value is read as a number, and a negative
                                    ' result is shown in red as unknown. FASTCompleted is still
                                    ' set below. If the number is -1, FASTResultRecorded stays
                                    ' False, which BIIncomplete and the FASTCritieria check later
                                    ' rely on.
                                    cyclePresentation.FASTscore = GetIntegerValue(val)

                                    If cyclePresentation.FASTscore >= 0 Then
                                        addNode(cycleNode, TreeIcon.TICK, nowFast.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: " & cyclePresentation.FASTscore, "Read code: " & fast("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                        If cyclePresentation.BIIndicated Then
                                            addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention Indicated", "", "", Color.Blue, Nothing)
                                        Else
                                            addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention not indicated - FAST score negative", "", "", Color.Blue, Nothing)
                                        End If
                                    Else
                                        addNode(cycleNode, TreeIcon.TICK, nowFast.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: unknown", "The FAST score is required to determine if a patient" & vbNewLine & _
                                                "should be offered a Brief intervention." & vbNewLine & vbNewLine & _
                                                "Read code: " & fast("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                        addNode(cycleNode, TreeIcon.BOOK, "Brief Intervention may be indicated - FAST Score unknown?", "", "", Color.Red, Nothing)
                                    End If
                                End If
                                ' Only the first FAST row inside the cycle is used; its date also
                                ' opens the BI search window.
                                cyclePresentation.FASTCompleted = True
                                cyclePresentation.FASTdate = nowFast
                                Exit For
                            End If
                        Next

                        'Fast score not found then add an error
                        If Not cyclePresentation.FASTCompleted Then
                            addNode(cycleNode, TreeIcon.ERROR_ICON, "FAST questionnaire/declined/not required: Not recorded", "FAST questionnaire/declined/not required should be recorded at time of presentation.", "FAST Questionnaire", Color.Red, Nothing)
                            cyclePresentation.NoScreening = True
                        End If

                    End If

                    'Get latest Brief Intervention readcode detecting the order by flag value
                    If cyclePresentation.BIIndicated And (cyclePresentation.ScreeningComplete Or cyclePresentation.ScreeningByOther) Then
                        Dim latestBIDate As Date = Nothing
                        Dim biFlag As Integer = -1
                        Dim biRCode As String = ""
                        For loopCount = 0 To DataBI.Length - 1
                            Dim biRow As DataRow = DataBI(loopCount)
                            eventDateTime = CDate(biRow("StartDate"))
                            Dim nowbi As Date = eventDateTime.Date
                            If nowbi >= cyclePresentation.FASTdate And nowbi <= cycleEnd Then
                                Dim nowFlag As Integer = readcodes.GetFlag(biRow("ReadCode"))
                                If latestBIDate = Nothing Then
                                    'First item found
                                    latestBIDate = nowbi
                                    biFlag = nowFlag
                                    biRCode = biRow("ReadCode")
                                ElseIf nowbi = latestBIDate Then
                                    'Check if flag is worth more already on file
                                    If nowFlag > biFlag Then
                                        biFlag = nowFlag
                                        biRCode = biRow("ReadCode")
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        Next

                        'Add node to display latest flag and error if not found
                        If latestBIDate = Nothing Then
                            ' When nothing is found, all BI flags stay False, so BIIncomplete
                            ' returns True through BIIndicated and the cycle counts as failing.
                            addNode(cycleNode, TreeIcon.ERROR_ICON, "Brief intervention - not recorded", "Patients with a FAST Score of 3 or above should be provided a brief intervention", "Brief Intervention", Color.Red, Nothing)
                        Else
                            Select Case biFlag
                                Case 1
                                    addNode(cycleNode, TreeIcon.TICK, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention provided", "Read code: " & biRCode, "Brief Intervention", Color.DarkGreen, Nothing)
                                    ' Only a provided BI (flag 1) sets BIRecorded and BIdate. The
                                    ' by-other and declined flags instead make BIIncomplete return
                                    ' False.
                                    cyclePresentation.BIRecorded = True
                                    cyclePresentation.BIdate = latestBIDate
                                Case 2
                                    addNode(cycleNode, TreeIcon.BOOK, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention provided by other agency", "Read code: " & biRCode, "Brief Intervention", Color.DarkGray, Nothing)
                                    cyclePresentation.BIByOther = True
                                Case 3
                                    addNode(cycleNode, TreeIcon.BOOK, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention declined / not required", "Read code: " & biRCode, "Brief Intervention", Color.DarkGray, Nothing)
                                    cyclePresentation.BIDeclined = True
                            End Select
                        End If
                    ElseIf Not cyclePresentation.ScreeningDeclined Then
                        'Get latest Brief Intervention readcode detecting the order by flag value
                        Dim latestBIDate As Date = Nothing
                        Dim biFlag As Integer = -1
                        Dim biRCode As String = ""
                        For loopCount = 0 To DataBI.Length - 1
                            Dim biRow As DataRow = DataBI(loopCount)
                            eventDateTime = CDate(biRow("StartDate"))
                            Dim nowbi As Date = eventDateTime.Date
                            If nowbi >= cycleStart And nowbi <= cycleEnd Then
                                Dim nowFlag As Integer = readcodes.GetFlag(biRow("ReadCode"))
                                If latestBIDate = Nothing Then
                                    'First item found
                                    latestBIDate = nowbi
                                    biFlag = nowFlag
                                    biRCode = biRow("ReadCode")
                                ElseIf nowbi = latestBIDate Then
                                    'Check if flag is worth more already on file
                                    If nowFlag > biFlag Then
                                        biFlag = nowFlag
                                        biRCode = biRow("ReadCode")
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        Next

                        'Add node to display latest flag
                        If latestBIDate <> Nothing Then
                            Select Case biFlag
                                Case 1
                                    addNode(cycleNode, TreeIcon.ERROR_ICON, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention provided", "Screening must be completed with the FAST score recorded before a brief intervention claim can be made" & vbNewLine & "Read code: " & biRCode, "Brief Intervention", Color.Red, Nothing)
                                    cyclePresentation.BIRecorded = True
                                    cyclePresentation.BIdate = latestBIDate
                                Case 2
                                    addNode(cycleNode, TreeIcon.BOOK, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention provided by other agency", "Read code: " & biRCode, "Brief Intervention", Color.DarkGray, Nothing)
                                    cyclePresentation.BIByOther = True
                                Case 3
                                    addNode(cycleNode, TreeIcon.BOOK, latestBIDate.ToString("dd/MM/yyyy") & " - Brief intervention declined / not required", "Read code: " & biRCode, "Brief Intervention", Color.DarkGray, Nothing)
                                    cyclePresentation.BIDeclined = True
                            End Select
                        End If

                    End If

                    ' Per-cycle icon status. Screening is 2 when done by FAST, by another agency
                    ' or declined, and 1 when still owed. BI is 2 when BIComplete, 1 when
                    ' BIIncomplete and otherwise 0.
                    Dim cycleScreeningStatus As Integer = 0
                    Dim cycleBIStatus As Integer = 0
                    'Set status icon for period and screening/bi elements
                    If cyclePresentation.ScreeningComplete Or cyclePresentation.ScreeningByOther Or cyclePresentation.ScreeningDeclined Then
                        cycleScreeningStatus = 2
                    ElseIf cyclePresentation.ScreeningIncomplete Then
                        cycleScreeningStatus = 1
                    End If
                    If cyclePresentation.BIComplete Then
                        cycleBIStatus = 2
                    ElseIf cyclePresentation.BIIncomplete Then
                        cycleBIStatus = 1
                    End If

                    ' Same icon table as the patient node: index 25 + 3 × cycleScreeningStatus + cycleBIStatus.
                    ' The 0 and 0 case uses 0, with 25 when selected.
                    If cycleScreeningStatus = 0 And cycleBIStatus = 0 Then
                        cycleNode.ImageIndex = 0
                        cycleNode.SelectedImageIndex = 25
                    ElseIf cycleScreeningStatus = 0 And cycleBIStatus = 1 Then
                        cycleNode.ImageIndex = 26
                        cycleNode.SelectedImageIndex = 26
                    ElseIf cycleScreeningStatus = 0 And cycleBIStatus = 2 Then
                        cycleNode.ImageIndex = 27
                        cycleNode.SelectedImageIndex = 27
                    ElseIf cycleScreeningStatus = 1 And cycleBIStatus = 0 Then
                        cycleNode.ImageIndex = 28
                        cycleNode.SelectedImageIndex = 28
                    ElseIf cycleScreeningStatus = 1 And cycleBIStatus = 1 Then
                        cycleNode.ImageIndex = 29
                        cycleNode.SelectedImageIndex = 29
                    ElseIf cycleScreeningStatus = 1 And cycleBIStatus = 2 Then
                        cycleNode.ImageIndex = 30
                        cycleNode.SelectedImageIndex = 30
                    ElseIf cycleScreeningStatus = 2 And cycleBIStatus = 0 Then
                        cycleNode.ImageIndex = 31
                        cycleNode.SelectedImageIndex = 31
                    ElseIf cycleScreeningStatus = 2 And cycleBIStatus = 1 Then
                        cycleNode.ImageIndex = 32
                        cycleNode.SelectedImageIndex = 32
                    ElseIf cycleScreeningStatus = 2 And cycleBIStatus = 2 Then
                        cycleNode.ImageIndex = 33
                        cycleNode.SelectedImageIndex = 33
                    End If

                End If


                'Set Previous Period data
                previousCycleStart = cycleStart

            End If


        Next 'End For (loop trigger readcodes)

        'Check current patient dates for eligibility
        Dim Screening As Boolean = False
        Dim BI As Boolean = False
        Dim FASTPositiveFound As Boolean = False
        Dim FASTComplete As Boolean = False
        Dim BIFound As Boolean = False
        Dim BIComplete As Boolean = False
        Dim Leaflet As Boolean = False
        Dim Sign74Cat As String = ""
        Dim ScreeningByOther As Boolean = False
        Dim BIOther As Boolean = False
        Dim BIdeclined As Boolean = False
        Dim BIIncomplete As Boolean = False
        Dim FASTCritieria As Boolean = False
        Dim BICriteria As Boolean = False
        Dim ScreeningDeclined As Boolean = False
        Dim ScreeningIncomplete As Boolean = False
        Dim DailyCitp As Boolean = False
        Dim WeeklyCitp As Boolean = False

        ' Best status across cycles: -1 when there are no cycles, otherwise the highest per-cycle
        ' score from 0 to 2.
        Dim ScreeningScore As Integer = -1
        Dim BIscore As Integer = -1

        ' Stays False when no cycle was created, because every trigger was on or before the
        ' cut-off or before StartDate.
        Dim Included As Boolean = False

        ' ScreeningDate is the start of the first cycle with complete screening, not the FAST
        ' date. BIdate is the BI date of the first cycle with a complete BI. Both decide which
        ' claim periods the patient falls into.
        Dim ScreeningDate As Date = Nothing
        Dim BIdate As Date = Nothing

        'Set result information for patients
        For Each Period As PresentationCycle In patientCycles
            'Check if included on ES and set if true
            Included = True

            ScreeningByOther = False
            FASTCritieria = False
            BICriteria = False

            If Period.ScreeningComplete Then
                Screening = True
            End If
            If Period.ScreeningIncomplete Then
                ScreeningIncomplete = True
            End If
            If Period.ScreeningDeclined Then
                ScreeningDeclined = True
            End If
            If Period.BIComplete Then
                BI = True
            End If
            If Period.FASTpositive Then
                FASTPositiveFound = True
            End If
            If Period.ScreeningByOther Then
                ScreeningByOther = True
            End If
            If Period.FASTCompleted Then
                FASTComplete = True
            End If
            If Period.BIRecorded Then
                BIComplete = True
            End If
            If Period.BIIncomplete Then
                BIIncomplete = True
            End If
            If Period.LeafletGiven Then
                Leaflet = True
            End If
            If Period.BIByOther Then
                BIOther = True
            End If
            If Period.BIDeclined Then
                BIdeclined = True
            End If

            If Period.DailyCompleted Then
                DailyCitp = True
            End If
            If Period.WeeklyCompleted Then
                WeeklyCitp = True
            End If

            If Period.FASTCompleted And Not Period.FASTResultRecorded Then
                FASTCritieria = True
            End If
            If Period.BIIndicated Then
                BICriteria = True
            End If

            ' Unlike the icon status, a cycle screened by another agency or declined scores 0
            ' here. Complete gives 2 and owed gives 1. Example: cycles scoring 1 and then 2 leave
            ' ScreeningScore at 2.
            Dim scrPeriodScore As Integer = 0
            If Period.ScreeningComplete Then
                scrPeriodScore = 2
                If ScreeningDate = Nothing Then
                    ScreeningDate = Period.CycleStart
                End If
            ElseIf Period.ScreeningIncomplete Then
                scrPeriodScore = 1
            Else
                scrPeriodScore = 0
            End If
            If scrPeriodScore > ScreeningScore Then
                ScreeningScore = scrPeriodScore
            End If


            ' Same scoring for the BI: 2 when complete, 1 when incomplete, 0 otherwise, keeping
            ' the highest value across cycles.
            Dim biPeriodScore As Integer
            If Period.BIComplete Then
                biPeriodScore = 2
                If BIdate = Nothing Then
                    BIdate = Period.BIdate
                End If
            ElseIf Period.BIIncomplete Then
                biPeriodScore = 1
            Else
                biPeriodScore = 0
            End If
            If biPeriodScore > BIscore Then
                BIscore = biPeriodScore
            End If
        Next

        row.Included = Included
        ' AwaitingBI and LastScreen come only from the latest cycle, so an earlier cycle still
        ' waiting for a BI does not flag the row once a later presentation exists. LastScreen is
        ' the cycle's start, not its FAST date.
        If patientCycles.Count > 0 AndAlso patientCycles.Item(patientCycles.Count - 1).AwaitingBI Then
            row.AwaitingBI = True
            row.LastScreen = patientCycles.Item(patientCycles.Count - 1).CycleStart
        End If


        Dim FirstScreenPresentation As Boolean = False
        Dim FirstBIPresentation As Boolean = False

        If Included Then

            counts.EligiblePatients.Incriment(1)

            If FASTPositiveFound Then
                counts.FASTPositive.Incriment(1)
            End If

            ' Claims are nested by period. A complete BI always counts for the contract. It counts
            ' for the year when BIdate falls between startOfYear and AuditEnd, and for this
            ' audit's claim when it also falls between AuditStart and AuditEnd. Example: a BIdate
            ' after startOfYear but before AuditStart adds only the year count and inserts a
            ' "previous months" note at the top of the patient node.
            If BI Then
                counts.BIClaimsThisContract.Incriment(1)
                If BIdate >= startOfYear And BIdate <= AuditEnd Then
                    counts.BIClaimsThisYear.Incriment(1)
                    If BIdate >= AuditStart And BIdate <= AuditEnd Then
                        counts.BIClaims.Incriment(1)
                        row.FirstBI = True
                        FirstBIPresentation = True
                    Else
                        Dim FinYearClaim As New TreeNode("Brief intervention included in previous months claims")
                        FinYearClaim.ForeColor = Color.Blue
                        FinYearClaim.Tag = pInfo.Clone
                        Patient.Nodes.Insert(0, FinYearClaim)
                    End If
                Else
                    Dim FinYearClaim As New TreeNode("Brief intervention claimed for in previous financial year")
                    FinYearClaim.ForeColor = Color.Blue
                    FinYearClaim.Tag = pInfo.Clone
                    Patient.Nodes.Insert(0, FinYearClaim)
                End If
            End If

            ' Screening follows the same nesting, using ScreeningDate.
            If Screening Then
                counts.ScreeningClaimsThisContract.Incriment(1)
                If ScreeningDate >= startOfYear And ScreeningDate <= AuditEnd Then
                    counts.ScreeningClaimsThisYear.Incriment(1)
                    If ScreeningDate >= AuditStart And BIdate <= AuditEnd Then
                        counts.ScreeningClaims.Incriment(1)
                        row.FirstScrn = True
                        FirstScreenPresentation = True
                    Else
                        Dim FinYearClaim As New TreeNode("Screening included in previous months claims")
                        FinYearClaim.ForeColor = Color.Blue
                        FinYearClaim.Tag = pInfo.Clone
                        Patient.Nodes.Insert(0, FinYearClaim)
                    End If
                Else
                    Dim FinYearClaim As New TreeNode("Screening claimed for in previous financial year")
                    FinYearClaim.ForeColor = Color.Blue
                    FinYearClaim.Tag = pInfo.Clone
                    Patient.Nodes.Insert(0, FinYearClaim)
                End If
            End If

            ' Counts the patient once when either the screening or the BI falls in the financial
            ' year.
            If (Screening And ScreeningDate >= startOfYear And ScreeningDate <= AuditEnd) Or (BI And BIdate >= startOfYear And BIdate <= AuditEnd) Then
                counts.PatientClaimsThisYear.Incriment(1)
            End If

            ' Only claims that fall in the audit period produce a claim row. Both give AddClaim 5
            ' and 35, one of them gives the other amount as 0, and neither adds no claim.
            If FirstScreenPresentation And FirstBIPresentation Then
                counts.PatientsBeingClaimedFor.Incriment(1)
                AddClaim(row, StartDate, "", PaymentScreening, PaymentBI, 0)
            ElseIf FirstScreenPresentation And Not FirstBIPresentation Then
                counts.PatientsBeingClaimedFor.Incriment(1)
                AddClaim(row, StartDate, "", PaymentScreening, 0, 0)
            ElseIf Not FirstScreenPresentation And FirstBIPresentation Then
                counts.PatientsBeingClaimedFor.Incriment(1)
                AddClaim(row, StartDate, "", 0, PaymentBI, 0)
            End If

            If ScreeningByOther Then
                counts.PatientScreenedByOther.Incriment(1)
            End If

            ' ScreeningScore 2 is labelled by date like the claim counts. A score of 1 marks the
            ' row incomplete, allows a forced claim and adds a fail when no cycle had a FAST
            ' record. Otherwise the latest cycle's other-agency flag gives "Other agency", and
            ' anything else is counted as declined.
            If ScreeningScore = 2 Then
                'If Screening is complete and this is the first occurance of screening add payment
                If ScreeningDate >= startOfYear And ScreeningDate <= AuditEnd Then
                    If ScreeningDate >= AuditStart And ScreeningDate <= AuditEnd Then
                        'First Screening 
                        row.Screening = "Complete"
                    Else
                        row.Screening = "Previous Month"
                    End If
                    row.ScrnPaymentThisYear = True
                Else
                    row.Screening = "Previous year"
                End If
            ElseIf ScreeningScore = 1 Then
                row.Screening = "Incomplete"
                pInfo.AllowForceClaim = True
                If Not FASTComplete Then
                    AddFail("Screening: FAST questionnaire", "Not recorded, must be recorded on or after date of presentation", row)
                End If
            ElseIf ScreeningByOther Then
                row.Screening = "Other agency"
            Else
                row.Screening = "Screening declined"
                counts.ScreeningDeclined.Incriment(1)
            End If

            ' BIscore 2 is labelled by date. A score of 1 allows a forced claim and adds a fail
            ' only when the latest cycle had a FAST record without a score. Otherwise the text is,
            ' in order: declined, other agency, "-" when some cycle's screening is still owed, or
            ' "Not required".
            If BIscore = 2 Then
                If BIdate >= startOfYear And BIdate <= AuditEnd Then
                    If BIdate >= AuditStart And BIdate <= AuditEnd Then
                        row.BriefIntervention = "Complete"
                    Else
                        row.BriefIntervention = "Previous month"
                    End If
                    row.BIPaymentThisYear = True
                Else
                    row.BriefIntervention = "Previous year"
                End If
            ElseIf BIscore = 1 Then
                row.BriefIntervention = "Incomplete"
                pInfo.AllowForceClaim = True
                If FASTCritieria Then
                    AddFail("BI: FAST score", "FAST score is required to determine eligibility for Brief Intervention.", row)
                End If
            Else
                If BIdeclined Then
                    row.BriefIntervention = "Declined"
                ElseIf BIOther Then
                    row.BriefIntervention = "Other agency"
                ElseIf ScreeningIncomplete Then
                    row.BriefIntervention = "-"
                Else
                    row.BriefIntervention = "Not required"

                End If
            End If

            If ScreeningDeclined Then
                counts.PatientDeclinedScreening.Incriment(1)
            End If


            If BIdeclined Then
                counts.PatientDeclinedBI.Incriment(1)
            End If

            If FASTComplete Then
                counts.PatientCompletedFAST.Incriment(1)
            End If

            If BIFound Then
                counts.PatientOfferedBI.Incriment(1)
            End If

            If BIComplete Then
                counts.PatientprovidedBI.Incriment(1)
            End If

            If Leaflet Then
                counts.PatientGivenLeaflet.Incriment(1)
            End If

            If BIOther Then
                counts.PatientBIByOther.Incriment(1)
            End If

            ' Stores the patient node in the shared node list. The returned ID is what
            ' GroupBySatus and GroupByAtoZ use to fetch the node, so only included patients can
            ' appear in those groupings.
            row.NodeID = nodes.addNode(Patient)

            ' A fail is counted only when no cycle reached a complete result but some cycle is
            ' incomplete. CompleteAudit prices these as possible extra income.
            If Not Screening And ScreeningIncomplete Then
                counts.FailScreening.Incriment(1)
            End If
            If Not BI And BIIncomplete Then
                counts.FailBI.Incriment(1)
            End If

            ' Uses the same image indices as the cycle nodes, except that both scores at 0 keep
            ' image 0 when selected too.
            row.ScreeningScore = ScreeningScore
            row.BIScore = BIscore
            If ScreeningScore = 0 And BIscore = 0 Then
                Patient.ImageIndex = 0
                Patient.SelectedImageIndex = 0
            ElseIf ScreeningScore = 0 And BIscore = 1 Then
                Patient.ImageIndex = 26
                Patient.SelectedImageIndex = 26
            ElseIf ScreeningScore = 0 And BIscore = 2 Then
                Patient.ImageIndex = 27
                Patient.SelectedImageIndex = 27
            ElseIf ScreeningScore = 1 And BIscore = 0 Then
                Patient.ImageIndex = 28
                Patient.SelectedImageIndex = 28
            ElseIf ScreeningScore = 1 And BIscore = 1 Then
                Patient.ImageIndex = 29
                Patient.SelectedImageIndex = 29
            ElseIf ScreeningScore = 1 And BIscore = 2 Then
                Patient.ImageIndex = 30
                Patient.SelectedImageIndex = 30
            ElseIf ScreeningScore = 2 And BIscore = 0 Then
                Patient.ImageIndex = 31
                Patient.SelectedImageIndex = 31
            ElseIf ScreeningScore = 2 And BIscore = 1 Then
                Patient.ImageIndex = 32
                Patient.SelectedImageIndex = 32
            ElseIf ScreeningScore = 2 And BIscore = 2 Then
                Patient.ImageIndex = 33
                Patient.SelectedImageIndex = 33
            End If
        Else
            'If the patient failed for inclusion set the patients node to a light grey colour to indicate this and add to the exclusions report
            Patient.ForeColor = Color.DarkGray
            TreeExclude.Nodes.Add(Patient)
        End If
        Return row.Included
    End Function

    ''' <summary>
    ''' Runs after every patient has been audited and turns the counters into summary lines, income
    ''' figures and the budget position, so it depends on AuditPatient having filled counts first.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        output.AddSummary("Number of eligible patients", counts.EligiblePatients.Value)

        output.AddSummary("Screening")
        output.AddSummary("Number of claims during the audit period", counts.ScreeningClaims.Value)
        output.AddSummary("Number of claims since April 1st 2014", counts.ScreeningClaimsThisContract.Value)
        output.AddSummary("Number of patients screened by other agencies", counts.PatientScreenedByOther.Value)
        output.AddSummary("Number of patients who declined screening", counts.PatientDeclinedScreening.Value)
        output.AddSummary("Number of patients who received a FAST questionnaire", counts.PatientCompletedFAST.Value)

        output.AddSummary("Brief Intervention")
        output.AddSummary("Number of claims during the audit period", counts.BIClaims.Value)
        output.AddSummary("Number of claims since April 1st 2014", counts.BIClaimsThisContract.Value)
        output.AddSummary("Number of patients provided with a brief intervention", counts.PatientprovidedBI.Value)
        output.AddSummary("Number of patients provided with a BI by other agencies", counts.PatientBIByOther.Value)
        output.AddSummary("Number of patients who declined / did not require a BI", counts.PatientDeclinedBI.Value)

        Dim Total As Integer = counts.PatientprovidedBI.Value
        Dim Budget As Decimal = ServiceControls.getBudget("Alcohol Brief Interventions")
        ' Scales the annual budget by AuditDuration twelfths. Example: a budget of 1200 with
        ' AuditDuration 3 gives 300. ClaimedAmount prices the audit-period claims, and
        ' FinYearClaimedAmount prices the financial-year claims the same way.
        Dim PeriodTotal As Decimal = (Budget * AuditDuration) / 12
        Dim ClaimedAmount As Decimal = ((PaymentScreening * counts.ScreeningClaims.Value) + (PaymentBI * counts.BIClaims.Value))
        Dim FinYearClaimedAmount As Decimal = ((PaymentScreening * counts.ScreeningClaimsThisYear.Value) + (PaymentBI * counts.BIClaimsThisYear.Value))

        output.AddMoney("Screening", True)
        output.AddMoney("Current income available for the audit period", PaymentScreening * counts.ScreeningClaims.Value)
        output.AddMoney("Current income available for this financial year", PaymentScreening * counts.ScreeningClaimsThisYear.Value)
        output.AddMoney("Possible additional income for patients currently failing", PaymentScreening * counts.FailScreening.Value, True)

        output.AddMoney("Brief Interventions", True)
        output.AddMoney("Current income available for the audit period", PaymentBI * counts.BIClaims.Value)
        output.AddMoney("Current income available for this financial year", PaymentBI * counts.BIClaimsThisYear.Value)
        output.AddMoney("Possible additional income for patients currently failing", PaymentBI * counts.FailBI.Value, True)

        output.AddMoney("Budget", True)
        output.AddMoney("Annual Budget", Budget)
        ' The period and annual comparisons are added only when a non-zero budget was returned.
        If PeriodTotal <> 0 Then
            output.AddPeriodBudget(ClaimedAmount, PeriodTotal)
        End If

        If Budget <> 0 Then
            output.AddAnnualBudget(FinYearClaimedAmount, Budget)
        End If
        ' The financial record uses financial-year figures: screening plus BI claims this year,
        ' and their priced total.
        AddToFinancial(_MainDataSet, "Alcohol Brief Interventions", counts.ScreeningClaimsThisYear.Value + counts.BIClaimsThisYear.Value, Budget, FinYearClaimedAmount)

        output.AddIcon("Patients")
        output.AddIcon(TreeIcon.TICK, "Complete", "")
        output.AddIcon(TreeIcon.ERROR_ICON, "Incomplete", "")
        output.AddIcon(TreeIcon.BOOK_DELETE, "Not required / declined", "For screening: Was declined by patient or is not required as the patient was screened positive by another agency." & vbNewLine & vbNewLine & _
                                                                        "For brief intervention: Was not required / patient not suitable, was declined by the patient or was provided by another agency.")
        output.AddIcon(TreeIcon.BOOK, "The left icon represents screening" & vbNewLine & "The right icon represents brief intervention", "")

        output.AddIcon("Criteria")
        output.AddIcon(TreeIcon.TICK, "Passed", "")
        output.AddIcon(TreeIcon.ERROR_ICON, "Failed", "")

    End Sub

    ''' <summary>
    ''' Builds the displayed tree from the nodes stored by AuditPatient, under the grouping chosen
    ''' by the radio buttons, followed by the exclusions when there are any.
    ''' </summary>
    Protected Overrides Sub LocalNodes()
        'group identifiers based on identifier chosen (status or full list)
        If radioBtnByPass.Checked Then
            GroupBySatus()
        End If

        If radioBtnFullList.Checked Then
            GroupByAtoZ()
        End If

        'Add excluded patient node to argument tree
        If TreeExclude.Nodes.Count > 0 Then
            AddTreeNode(TreeExclude)
        End If

    End Sub

    ''' <summary>
    ''' Moves the stored node of each included, enabled row under a single parent, collapsed, in
    ''' _AuditTable row order. The parent is added only when it has children.
    ''' </summary>
    Private Sub GroupBySatus()
        'create child node for audited groups
        Dim audit As New TreeNode("Screening and Brief Intervention")

        For Each row As AuditData.AlcoholBIPatientsRow In _AuditTable.Rows

            If row.Included And row.Enabled Then

                'Get the node from the main tree nodes
                Dim Patient As TreeNode = nodes.getNode(row.NodeID)
                Dim ScreeningScore As Integer = row.ScreeningScore
                Dim BIscore As Integer = row.BIScore

                'add to cloned tree
                audit.Nodes.Add(Patient)
                Patient.Collapse()
            End If

        Next

        'add child to parent node if the child has nodes
        If audit.Nodes.Count > 0 Then
            AddTreeNode(audit)
        End If
    End Sub

    ''' <summary>
    ''' Same as GroupBySatus, except that the list is expanded and always added, even when empty.
    ''' The order is _AuditTable order, which FillPatients fills by surname, forename, date of birth
    ''' and start date.
    ''' </summary>
    Private Sub GroupByAtoZ()
        'create child node for audited groups
        Dim audit As New TreeNode("Complete List")

        For Each row As AuditData.AlcoholBIPatientsRow In _AuditTable.Rows

            If row.Included And row.Enabled Then

                'Get the node from the main tree nodes
                Dim Patient As TreeNode = nodes.getNode(row.NodeID)

                'add to cloned tree
                audit.Nodes.Add(Patient)
                Patient.Collapse()
            End If

        Next

        audit.Expand()
        AddTreeNode(audit)

    End Sub

    ''' <summary>
    ''' Replays the cycle checks for each audit row of one patient, logging every code considered
    ''' with its reason under numbered criteria, then lets the base class show them. Unlike
    ''' AuditPatient, it does not apply the fixed cut-off, compares cycle starts with the row's own
    ''' start date, keeps scanning after a match and reads BI codes oldest first.
    ''' </summary>
    Public Overrides Sub DebugPatient(ByVal patientKey As String)
        ' Single quotes are doubled so that a key containing one stays a valid literal in the
        ' Select filter.
        Dim PatientRows As DataRow() = _AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'")
        If PatientRows.Length > 0 Then

            For Each row As AuditData.AlcoholBIPatientsRow In PatientRows

                'Get readcodes for current patient between audit dates
                Dim PatientsReadcodes As DataTable = GetPatientsReadcodes(patientKey)
                Dim CurrentReadcode As String = row.Readcode
                Dim ImportDate As Date = row.StartDate
                Dim [cDate] As Date = ImportDate.Date
                'Retrieve Alcohol Screening specific readcodes
                Dim TriggerRows As DataRow() = PatientsReadcodes.Select(readcodes.GetWhere("Trigger"), "StartDate ASC")
                Dim FASTscreen As DataRow() = PatientsReadcodes.Select(readcodes.GetWhere("FAST"), "StartDate ASC")
                Dim ScreenDeclined As DataRow() = PatientsReadcodes.Select(readcodes.GetWhere("Screen Declined"), "StartDate ASC")
                Dim ScreenBiOther As DataRow() = PatientsReadcodes.Select(readcodes.GetWhere("Other"), "StartDate ASC")

                'Retrieve Brief intervention specific readcodes
                Dim DataBI As DataRow() = PatientsReadcodes.Select(readcodes.GetWhere("BI"), "StartDate ASC")

                Dim previousCycleStart As Date = Nothing

                'Hold patients ES periods and ES requirements
                Dim patientCycles As New ObjectModel.Collection(Of PresentationCycle)

                Dim pInfo As ServiceDebug.DebugPatient = e_PatientDebug.addPatient(patientKey, [cDate], CurrentReadcode)
                Dim crit As ServiceDebug.debugCriteria

                'Loop readcodes by start date in ascending order (oldest first)
                For count = 0 To TriggerRows.Length - 1

                    Dim eventDateTime As Date = CDate(TriggerRows(count)("StartDate"))
                    Dim cycleStart As Date = eventDateTime.Date

                    ' Same cycle bounds as in AuditPatient: same-day triggers are skipped, and a
                    ' cycle ends the day before the next later trigger or at AuditEnd.
                    If cycleStart >= [cDate] And cycleStart <> previousCycleStart Then
                        'Set the end of the cycle to the day before the next presentation or to the audit end
                        Dim cycleEnd As Date = AuditEnd

                        If count = TriggerRows.Length - 1 Then
                            'If the readcode is the last set the end date to the end of the audit
                            cycleEnd = AuditEnd
                        Else
                            For loopCount2 = count To TriggerRows.Length - 1
                                eventDateTime = CDate(TriggerRows(loopCount2)("StartDate"))
                                Dim nextPresentation As Date = eventDateTime.Date
                                If nextPresentation > cycleStart Then
                                    'Set new start date
                                    eventDateTime = nextPresentation.AddDays(-1)
                                    cycleEnd = eventDateTime.Date
                                    Exit For
                                End If
                            Next
                        End If

                        ' Never assigned in this method, so every row dated after cycleEnd gets
                        ' the "after next presentation" reason below.
                        Dim secondCycleStart As Date = Nothing
                        Dim cyclePresentation As New PresentationCycle(cycleStart, cycleEnd)

                        'Set criteria for screening declined read codes
                        crit = pInfo.newCriteria("Presentation " & (count + 1).ToString & " - Screening: Alcohol screening declined", readcodes.GetWhere("Screen Declined"))

                        ' Every decline row is logged. Any row on or after the cycle start sets
                        ' the flag, without stopping the loop.
                        For loopCount = 0 To ScreenDeclined.Length - 1
                            Dim declined As DataRow = ScreenDeclined(loopCount)
                            eventDateTime = CDate(declined("StartDate"))
                            Dim nowDeclined As Date = eventDateTime.Date
                            Dim ExclusionReason As String = ""
                            If nowDeclined >= cycleStart Then
                                'Code indicates screening is not required or the patient declined
                                ExclusionReason = "Match, skip rest of audit"
                                cyclePresentation.ScreeningDeclined = True
                                crit.passed = True
                            Else
                                ExclusionReason = "Omitted: Not on date of enhanced service"
                            End If
                            crit.addEvent(declined("ReadCode"), nowDeclined, "", declined("Source"), ExclusionReason)
                        Next

                        'If screening was not declined look for positive screening by other agency
                        If Not cyclePresentation.ScreeningDeclined Then

                            crit = pInfo.newCriteria("Presentation " & (count + 1).ToString & " - Screening: Positive screening by other agency", readcodes.GetWhere("Other"))

                            For loopCount = 0 To ScreenBiOther.Length - 1
                                Dim decliner As DataRow = ScreenBiOther(loopCount)
                                eventDateTime = CDate(decliner("StartDate"))
                                Dim nowDeclined As Date = eventDateTime.Date
                                Dim ExclusionReason As String = ""
                                If nowDeclined >= cycleStart Then
                                    'Code indicates the patient was screened positive by another agency
                                    ExclusionReason = "Match"
                                    cyclePresentation.ScreeningByOther = True
                                    cyclePresentation.FASTdate = nowDeclined
                                    crit.passed = True
                                Else
                                    ExclusionReason = "Omitted: Not on date of enhanced service"
                                End If
                                crit.addEvent(decliner("ReadCode"), nowDeclined, "", decliner("Source"), ExclusionReason)
                            Next
                        End If

                        'If screening by other agency and screening declined were not found look for an FAST score result
                        If Not cyclePresentation.ScreeningByOther And Not cyclePresentation.ScreeningDeclined Then

                            'monitor current cycle information
                            crit = pInfo.newCriteria("Presentation " & (count + 1).ToString & " - Screening: FAST questionnaire", readcodes.GetWhere("FAST"))

                            ' Every FAST row is logged. Each in-window row overwrites the score
                            ' and FASTdate, so the last in-window row in date order is what
                            ' remains.
                            For loopCount = 0 To FASTscreen.Length - 1
                                Dim fast As DataRow = FASTscreen(loopCount)
                                eventDateTime = CDate(fast("StartDate"))
                                Dim nowFast As Date = eventDateTime.Date
                                Dim ExclusionReason As String = ""
                                If nowFast >= cycleStart And nowFast <= cycleEnd Then
                                    Dim val As String = fast("Value")
                                    If val.Contains("Score: 0 - 2") Then
                                        cyclePresentation.FASTscore = 0
                                        ExclusionReason = "Pass: Score 0 - 2 Negative - Brief Intervention not indicated"
                                    ElseIf val.Contains("Score: 3 - 7") Then
                                        cyclePresentation.FASTscore = 3
                                        ExclusionReason = "Pass: Score 3 - 7 Positive - Brief Intervention indicated"
                                    ElseIf val.Contains("Score: > 7") Then
                                        cyclePresentation.FASTscore = 8
                                        ExclusionReason = "Pass: Score > 7 Positive - Brief Intervention indicated"
                                    Else
                                        cyclePresentation.FASTscore = GetIntegerValue(val)
                                        If cyclePresentation.FASTscore >= 0 Then
                                            If cyclePresentation.FASTscore <= 2 Then
                                                ExclusionReason = "Pass: Score " & cyclePresentation.FASTscore & " Negative - Brief Intervention not indicated"
                                            Else
                                                ExclusionReason = "Pass: Score " & cyclePresentation.FASTscore & " Positive - Brief Intervention indicated"
                                            End If
                                        Else
                                            ExclusionReason = "Pass: Score unknown - Brief Intervention not indicated"
                                        End If
                                    End If
                                    cyclePresentation.FASTdate = nowFast
                                    crit.passed = True
                                    cyclePresentation.FASTCompleted = True
                                Else
                                    If nowFast < cycleStart Then
                                        ExclusionReason = "Omitted: recorded before date of enhanced service"
                                    ElseIf secondCycleStart = Nothing Then
                                        ExclusionReason = "Omitted: recorded after next presentation"
                                    End If
                                End If
                                crit.addEvent(fast("Readcode"), nowFast, fast("Value"), fast("Source"), ExclusionReason)
                            Next
                        End If

                        'Find the best brief intervention code between the screening date and the end of the cycle
                        If cyclePresentation.BIIndicated And (cyclePresentation.ScreeningComplete Or cyclePresentation.ScreeningByOther) Then
                            crit = pInfo.newCriteria("Presentation " & (count + 1).ToString & " - Brief intervention", readcodes.GetWhere("BI"))
                            Dim biStart As Date = Nothing
                            Dim bestFlag As Integer = -1
                            Dim bestRCode As String = ""

                            'Compare readcode flag of any valid readcodes against the best found so far to take the best patient score
                            For loopCount = 0 To DataBI.Length - 1
                                Dim bi As DataRow = DataBI(loopCount)
                                Dim rCode As String = bi("ReadCode")
                                eventDateTime = CDate(bi("StartDate"))
                                Dim nowbi As Date = eventDateTime.Date
                                Dim Flag As Integer = readcodes.GetFlag(rCode)
                                Dim ExclusionReason As String = ""

                                If biStart = Nothing Then
                                    'First item found
                                    If nowbi >= cyclePresentation.FASTdate And nowbi <= cycleEnd Then
                                        ExclusionReason = "Match: " & readcodes.GetDescription(rCode)
                                        biStart = nowbi
                                        bestFlag = Flag
                                        bestRCode = bi("ReadCode")
                                        crit.passed = True
                                    Else
                                        'Add readcode which is being excluded and the reason for exclusion to the debug nodes
                                        If nowbi < cyclePresentation.FASTdate Then
                                            ExclusionReason = "Omitted: Before screening date"
                                        ElseIf nowbi > cycleEnd Then
                                            If secondCycleStart = Nothing Then
                                                ExclusionReason = "Omitted: After next presentation"
                                            End If
                                        End If
                                    End If
                                Else
                                    If nowbi >= cyclePresentation.FASTdate And nowbi <= cycleEnd Then
                                        If Flag > bestFlag Then
                                            ExclusionReason = "Match: " & readcodes.GetDescription(rCode) & " - replaces previous result"
                                            bestFlag = Flag
                                            bestRCode = bi("ReadCode")
                                        Else
                                            ExclusionReason = "Additional: " & readcodes.GetDescription(rCode) & " - ignored"
                                        End If

                                    Else
                                        If nowbi < cyclePresentation.FASTdate Then
                                            ExclusionReason = "Before Screening date"
                                        ElseIf nowbi > cycleEnd Then
                                            If secondCycleStart = Nothing Then
                                                ExclusionReason = "Omitted: After next presentation"
                                            End If
                                        End If
                                    End If
                                End If
                                crit.addEvent(bi("ReadCode"), nowbi, "", bi("Source"), ExclusionReason)
                            Next


                        End If

                    End If

                    'Set Previous Period data
                    previousCycleStart = cycleStart

                Next 'End For (loop trigger readcodes)

            Next

            'Show details in tree
            MyBase.DebugPatient(patientKey)

        End If
    End Sub

    ''' <summary>
    ''' Built from counts, so it is meaningful only after the audit has run. It lists the patients
    ''' claimed for, claims for the submission period and the contract, fails, and declines.
    ''' </summary>
    Public Overrides ReadOnly Property Summary() As String
        Get
            Return "Alcohol Brief Interventions" & vbNewLine & _
                    vbNewLine & _
                    "Total patients being claimed for during the submission period: " & counts.PatientsBeingClaimedFor.Value & vbNewLine & _
                    vbNewLine & _
                    "Screening" & vbNewLine & _
                    vbNewLine & _
                    "Number of claims during the submission period: " & counts.ScreeningClaims.Value & vbNewLine & _
                    "Number of claims since 1st April 2014: " & counts.ScreeningClaimsThisContract.Value & vbNewLine & _
                    "Number of fails: " & counts.FailScreening.Value & vbNewLine & _
                    vbNewLine & _
                    "Number of patients who declined/did not require screening: " & counts.ScreeningDeclined.Value & vbNewLine & _
                    vbNewLine & _
                    "Brief Interventions" & vbNewLine & _
                    vbNewLine & _
                    "Number of claims during the submission period: " & counts.BIClaims.Value & vbNewLine & _
                    "Number of claims since 1st April 2014: " & counts.BIClaimsThisContract.Value & vbNewLine & _
                    "Number of fails: " & counts.FailBI.Value & vbNewLine & _
                    "Number of patients who declined a brief intervention " & counts.PatientDeclinedBI.Value
        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds _AuditTable from the trigger rows of the main data set, one audit row per trigger
    ''' row, sorted by name, date of birth and start date. Rows before a fixed early date are
    ''' dropped without notice. Rows after AuditEnd, and rows the table refuses on add, are listed
    ''' under the trigger errors instead.
    ''' </summary>
    Protected Overrides Sub FillPatients()
        Dim PatientSegment As Decimal
        Dim PercentageComplete As Decimal = Nothing

        _AuditTable.Clear()
        Dim Patients() As DataRow = _MainDataSet.Triggers.Select(readcodes.GetTriggerWhere, "Surname ASC, Forename ASC, DateOfBirth ASC, StartDate ASC")

        'Check table is not empty
        If Patients.Length > 0 Then
            ' Progress step per trigger row; for example, 400 rows give 0.25 each. The running
            ' total is converted to a whole number for ReportProgress, and the final call reports
            ' 100 whatever the rounding left.
            PatientSegment = 100 / Patients.Length
            PercentageComplete = 0
            'Update status box
            SetStatusText("Filling table: " & _AuditTable.TableName)

            For count As Integer = 0 To Patients.GetUpperBound(0)
                Dim TriggerDate As Date = CDate(Patients(count)("StartDate"))
                Dim [cDate] As Date = TriggerDate.Date

                If [cDate] >= #1/1/2009# Then
                    Dim row As DataRow = _AuditTable.NewRow
                    'row identifiers
                    row("PatientKey") = Patients(count)("PatientKey")
                    row("CHINumber") = Patients(count)("CHINumber")
                    row("Surname") = Patients(count)("Surname")
                    row("Forename") = Patients(count)("Forename")
                    row("DateOfBirth") = Patients(count)("DateOfBirth")
                    row("SeenByClinicianCode") = Patients(count)("SeenByClinicianCode")
                    row("ReadCode") = Patients(count)("ReadCode")
                    row("EncounterKey") = Patients(count)("EncounterKey")

                    row("StartDate") = Patients(count)("StartDate")
                    row("DateRecorded") = Patients(count)("DateRecorded")
                    row("Extension") = Patients(count)("Extension")

                    row("Sex") = Patients(count)("Sex")
                    row("RegisteredClinicianCode") = Patients(count)("RegisteredClinicianCode")

                    ' A failed clinician lookup leaves SeenByName unset, and the row is still
                    ' added.
                    Try
                        row("SeenByName") = getClinician(_MainDataSet, Patients(count)("SeenByClinicianCode"))
                    Catch ex As Exception

                    End Try

                    ' Rows dated after AuditEnd are not added, but are listed when the trigger
                    ' error tree exists.
                    If [cDate] <= AuditEnd Then
                        Try
                            ' Add throws when the row breaks a table constraint, and that case is
                            ' listed as a duplicate entry.
                            _AuditTable.Rows.Add(row)
                        Catch ex As Exception
                            If _TriggerErrors IsNot Nothing Then
                                _TriggerErrors.Nodes.Add("Duplicate Entry for Patient: " & row("Surname") & ", " & row("Forename") & ", DOB: " & Format(row("DateOfBirth"), "dd/MM/yyyy") & "; Readcode: " & row("Readcode") & "(" & Format(row("StartDate"), "dd/MM/yyyy") & ")")
                            End If
                        End Try
                    Else
                        If _TriggerErrors IsNot Nothing Then
                            Dim TreeNode As New TreeNode()
                            TreeNode.Text = "ReadCode dated after date recorded: " & row("Surname") & ", " & row("Forename") & ", DOB: " & Format(row("DateOfBirth"), "dd/MM/yyyy")
                            TreeNode.ToolTipText = "Date: " & Format(row("StartDate"), "dd/MM/yyyy") & vbNewLine & "Date Recorded: " & Format(row("DateRecorded"), "dd/MM/yyyy") & vbNewLine & "Readcode: " & row("Readcode")
                            _TriggerErrors.Nodes.Add(TreeNode)
                        End If
                    End If
                End If

                PercentageComplete += PatientSegment
                _MainWorker.ReportProgress(PercentageComplete)
            Next

            _MainWorker.ReportProgress(100)
            SetStatusText("Filling table: " & _AuditTable.TableName & " (complete)")

        End If

    End Sub

    ''' <summary>
    ''' Opens a report window bound to the whole audit table. It passes the two payment constants
    ''' along with the practice and audit-period parameters, and both the menu item and the button
    ''' call it.
    ''' </summary>
    Private Sub PaymentReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPayment.Click, BtnPayment.Click
        Dim ufrmExport As New Reports
        ufrmExport.Text = "EScro SV - Alcohol Brief Interventions Payment Report"
        'Create instance of crystal report
        Dim rptAlcoholBIPayment As New hi_AlcoholBI_Payment
        ufrmExport.CrystalReportViewer1.ReportSource = rptAlcoholBIPayment

        rptAlcoholBIPayment.SetDataSource(_AuditTable)


        rptAlcoholBIPayment.ParameterFields("PaymentScreening").CurrentValues.AddValue(PaymentScreening)
        rptAlcoholBIPayment.ParameterFields("PaymentBI").CurrentValues.AddValue(PaymentBI)

        rptAlcoholBIPayment.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        rptAlcoholBIPayment.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        rptAlcoholBIPayment.ParameterFields("AuditStart").CurrentValues.AddValue(AuditStart)
        rptAlcoholBIPayment.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)

        ufrmExport.Show()
    End Sub

    ''' <summary>
    ''' Same as PaymentReport but without payment parameters; the table includes the AwaitingBI and
    ''' LastScreen values set by AuditPatient.
    ''' </summary>
    Private Sub AwaitingBIReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAwaitingBI.Click, BtnAwaitingBI.Click
        Dim ufrmExport As New Reports
        ufrmExport.Text = "EScro SV - Patients Awaiting Brief Interventions"
        'Create instance of crystal report
        Dim rptAlcoholBAwaitingBI As New hi_AlcoholBI_AwaitingBI
        ufrmExport.CrystalReportViewer1.ReportSource = rptAlcoholBAwaitingBI

        rptAlcoholBAwaitingBI.SetDataSource(_AuditTable)

        rptAlcoholBAwaitingBI.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        rptAlcoholBAwaitingBI.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        rptAlcoholBAwaitingBI.ParameterFields("AuditStart").CurrentValues.AddValue(AuditStart)
        rptAlcoholBAwaitingBI.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)

        ufrmExport.Show()
    End Sub

    ''' <summary>
    ''' Calls the base reset first, then replaces the exclusions tree so patients excluded in a
    ''' previous run do not reappear. The counts object is not replaced here.
    ''' </summary>
    Public Overrides Sub ResetService()
        MyBase.ResetService()
        TreeExclude = New TreeNode("Exclusions")
    End Sub

End Class
