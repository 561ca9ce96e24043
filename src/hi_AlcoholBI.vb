' Audits each patient's alcohol screening and brief intervention (BI) records for one audit period
' and turns the results into a status tree, summary counts, money totals, export and fail entries,
' and reports. The constructor registers read code groups and builds the buttons and menu items.
' DoAudit first calls FillBIPatients to refill AuditTable with one row per trigger record. It then
' splits each row's trigger dates into PresentationCycle windows, checks screening, FAST, BI and
' leaflet records inside each window, and combines the cycles into columns on the row, counters
' and tree nodes. createNodes, the grouping views and the report handlers read those columns and
' the stored nodes, so they only work after DoAudit has set auditState; DebugPatient replays the
' cycle checks for one patient and writes each record's outcome to a debug table.
Option Explicit On
Imports EScroSVNew
Imports EScroSVNew.SVToolMain

Public Class hi_AlcoholBI
    ''' <summary>
    ''' Holds patient nodes from audit rows that produced no presentation cycle; DoAudit adds them
    ''' greyed out, and createNodes shows the group only when it has children.
    ''' </summary>
    Private TreeExclude As New TreeNode("Exclusions")
    ''' <summary>
    ''' Collects FillBIPatients messages for trigger rows the table rejected on Add or that are
    ''' dated after AuditEnd; createNodes and ToggleErrors show the group only when the error menu
    ''' item is checked.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger errors")
    ''' <summary>
    ''' Receives one node per audit row whose processing threw; the row is also set to Enabled =
    ''' False, so neither grouping view lists it.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    ''' <summary>
    ''' Set when DoAudit writes at least one fail entry; ReportFails uses it to choose between
    ''' opening the fails report and showing a message box.
    ''' </summary>
    Protected HasFails As Boolean = False
    Protected Const ServiceName As String = "Alcohol Brief Interventions"
    Protected Const ServiceCode As String = ""
    ''' <summary>
    ''' Read code groups registered in the constructor. GetWhere turns a group name into a filter
    ''' for DataTable.Select, and GetFlag returns the number given to a code, which DoAudit and
    ''' DebugPatient use to tell kinds of record apart within a group.
    ''' </summary>
    Protected readcodes As New readCodeList
    ''' <summary>
    ''' Collects the summary, money and icon legend lines that DoAudit adds; renderOutput draws them
    ''' on the tab.
    ''' </summary>
    Dim output As New outputDisplay
    Private Tab As ServiceTab
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable
    Private errorMenu As ToolStripMenuItem
    ''' <summary>
    ''' Named counters looked up by their text; each key passed to Incriment or GetCount elsewhere
    ''' is matched against these names, so renaming one here means renaming it at every call.
    ''' </summary>
    Protected counts As New CountObject("Screening claims", "BI claims", "Patient Screened by other", "Screening by other", "FAST complete", "Patient completed FAST", "AUDIT", "Patient Offered BI", "BI Offered", "Patient provided BI", "provided BI", "BI declined", "Patient given Leaflet", "given Leaflet", "Eligible patients", "Patients screened", "screening declined", "BI other", "FAST Positive", "Patient BI by Other", "Fail BI", "Fail Screening", "Possible payment screen", "Possible payment BI", "Screening claims this year", "Screening claims this contract", "BI claims this year", "BI claims this contract", "patients being claimed for", "patient claims this year", "patient declined screening", "patient declined BI")
    ''' <summary>
    ''' Stores each eligible patient's tree node under the key that DoAudit writes to the row's
    ''' NodeID column, so the grouping views can fetch the nodes again without rebuilding them.
    ''' </summary>
    Private nodes As New ServiceNodes
    ''' <summary>
    ''' Per-claim amounts used in the export rows, the money summary and the payment report
    ''' parameters; e.g. a patient payable for both screening and BI is exported with 5 and 35, 40
    ''' in all.
    ''' </summary>
    Protected Const PaymentScreening As Decimal = 5
    Protected Const PaymentBI As Decimal = 35
    ''' <summary>
    ''' The read-only count properties below only read counts, so they return zero until DoAudit has
    ''' run.
    ''' </summary>
    Public ReadOnly Property ScreensDeclined As Integer
        Get
            Return counts.GetCount("screening declined")
        End Get
    End Property
    Public ReadOnly Property ScreeningClaims As Integer
        Get
            Return counts.GetCount("Screening claims")
        End Get
    End Property

    Public ReadOnly Property ScreeningFails As Integer
        Get
            Return counts.GetCount("Fail Screening")
        End Get
    End Property
    Public ReadOnly Property ScreeningClaimsThisYear As Integer
        Get
            Return counts.GetCount("Screening claims this year")
        End Get
    End Property
    Public ReadOnly Property ScreeningClaimsThisContract As Integer
        Get
            Return counts.GetCount("Screening claims this contract")
        End Get
    End Property
    Public ReadOnly Property BIClaims As Integer
        Get
            Return counts.GetCount("BI claims")
        End Get
    End Property

    Public ReadOnly Property BIFails As Integer
        Get
            Return counts.GetCount("Fail BI")
        End Get
    End Property


    Public ReadOnly Property BIClaimsThisYear As Integer
        Get
            Return counts.GetCount("BI claims this year")
        End Get
    End Property
    Public ReadOnly Property BIClaimsThisContract As Integer
        Get
            Return counts.GetCount("BI claims this contract")
        End Get
    End Property
    Public ReadOnly Property PatientsBeingClaimedFor As Integer
        Get
            Return counts.GetCount("patients being claimed for")
        End Get
    End Property
    Public ReadOnly Property BIdeclined As Integer
        Get
            Return counts.GetCount("BI declined")
        End Get
    End Property

    ''' <summary>
    ''' The Contains check stops the service submenu from being added twice when this is called more
    ''' than once with the same parent menu.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub
    ''' <summary>
    ''' One presentation window per distinct trigger date, from CycleStart to CycleEnd inclusive.
    ''' DoAudit and DebugPatient set the public flags from records inside the window, and the
    ''' read-only properties derive the screening and BI states from them. DoAudit builds its status
    ''' numbers from ScreeningComplete, ScreeningIncomplete, BIComplete and BIIncomplete.
    ''' </summary>
    Protected Class PresentationCycle
        Public ScreeningByOther As Boolean = False
        Public ScreeningDeclined As Boolean = False
        Public FASTCompleted As Boolean = False
        Public DailyCompleted As Boolean = False
        Public WeeklyCompleted As Boolean = False
        ''' <summary>
        ''' Nothing leaves the default Date value, which is earlier than any record date, so when no
        ''' screening date is set the BI search keyed on FASTdate accepts any record up to CycleEnd.
        ''' </summary>
        Public FASTdate As Date = Nothing
        Public BIDeclined As Boolean = False
        Public BIByOther As Boolean = False
        Public BIRecorded As Boolean = False
        Private c_BIIncomplete As Boolean = False
        Private c_BIComplete As Boolean = False
        Public BIOffered As Boolean = False
        Public LeafletGiven As Boolean = False
        Public OnES As Boolean = False
        ''' <summary>
        ''' -1 means no score is known. Banded FAST text sets 0, 3 or 8; otherwise the score is the
        ''' number GetScore parses out, which can also be -1.
        ''' </summary>
        Public FASTscore As Integer = -1
        Private c_CycleStart As Date
        Private c_CycleEnd As Date
        Public BIdate As Date = Nothing
        ''' <summary>
        ''' Depends only on FASTCompleted; a positive result from another agency is tracked by
        ''' ScreeningByOther and does not count as complete here.
        ''' </summary>
        Public ReadOnly Property ScreeningComplete As Boolean
            Get
                If FASTCompleted Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        ''' <summary>
        ''' True only when no declined, other agency or FAST record settled the window. A cycle that
        ''' was declined or screened by another agency is neither complete nor incomplete, and
        ''' DoAudit gives it screening status 0.
        ''' </summary>
        Public ReadOnly Property ScreeningIncomplete As Boolean
            Get
                If ScreeningByOther = False And ScreeningDeclined = False And FASTCompleted = False Then
                    Return True
                Else
                    Return False
                End If
            End Get

        End Property
        ''' <summary>
        ''' A declined screening, a declined BI or a BI by another agency returns False at once.
        ''' After completed or other agency screening, a recorded BI gives True only when the
        ''' practice completed the screening, and without a BI record the result is True when BI is
        ''' indicated after completed screening or when another agency screened. DoAudit tests
        ''' BIComplete first, so this only decides between status 1 and 0; e.g. FAST score 3 with no
        ''' BI gives True, and score 0 gives False.
        ''' </summary>
        Public ReadOnly Property BIIncomplete As Boolean
            Get
                If Me.ScreeningDeclined Then Return False
                If Me.BIDeclined Then Return False
                If Me.BIByOther Then Return False
                If Me.ScreeningComplete Or Me.ScreeningByOther Then
                    If Me.BIRecorded Then
                        If Me.ScreeningComplete Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        If (Me.ScreeningComplete And Me.BIIndicated) Or Me.ScreeningByOther Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else
                    If Me.BIRecorded Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Get
        End Property
        ''' <summary>
        ''' Needs a BI recorded by the practice (flag 1) after either completed or other agency
        ''' screening; a BI by another agency or a declined BI sets different flags and never makes
        ''' this True.
        ''' </summary>
        Public ReadOnly Property BIComplete As Boolean
            Get
                If (Me.ScreeningByOther Or Me.ScreeningComplete) And Me.BIRecorded Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        ''' <summary>
        ''' Read only on a patient's last cycle, where it fills the AwaitingBI and LastScreen
        ''' columns used by the awaiting BI report.
        ''' </summary>
        Public ReadOnly Property AwaitingBI As Boolean
            Get
                If BIIndicated And BIComplete = False And Me.BIByOther = False And Me.BIDeclined = False Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Public Sub New(ByVal CycleStart As Date, ByVal CycleEnd As Date)
            c_CycleStart = CycleStart
            c_CycleEnd = CycleEnd
        End Sub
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
        ''' The scores 3 and 8 are positive; 0 and the unknown value -1 are not.
        ''' </summary>
        Public ReadOnly Property FASTpositive As Boolean
            Get
                If Me.FASTscore > 2 Then Return True
                Return False
            End Get
        End Property
        Public ReadOnly Property FASTResultRecorded As Boolean
            Get
                If Me.FASTscore = -1 Then Return False
                Return True
            End Get
        End Property
        ''' <summary>
        ''' After completed screening an unknown score counts as indicated, so a FAST record without
        ''' a readable score still calls for a BI. E.g. score -1 gives True, score 2 gives False,
        ''' and screening by another agency gives True whatever the score.
        ''' </summary>
        Public ReadOnly Property BIIndicated As Boolean
            Get
                If ScreeningByOther Then
                    Return True
                Else
                    If (ScreeningComplete = True) And (FASTscore >= 3 Or FASTscore = -1) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Get
        End Property
    End Class


    ''' <summary>
    ''' The two radio buttons choose the tree layout that createNodes builds; each CheckedChanged
    ''' handler rebuilds only when its own button becomes checked.
    ''' </summary>
    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    Private WithEvents menuAwaitingBI As New ToolStripMenuItem("Awaiting Brief Intervention")
    ''' <summary>
    ''' The ToolStripMenuItem constructor that takes text, an image and drop-down items builds the
    ''' service submenu that AddReportMenu attaches; its three items share their Click handlers with
    ''' the matching buttons below.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuPayment, menuFails, menuAwaitingBI)
    Private WithEvents BtnPayment As New Button
    Private WithEvents BtnFails As New Button
    Private WithEvents BtnAwaitingBI As New Button
    ''' <summary>
    ''' Set at the end of DoAudit; createNodes and ToggleErrors do nothing until it is True.
    ''' </summary>
    Private auditState As Boolean = False
    Public Sub New(ByRef source As DataSet, ByRef audit As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' DataTable.Clone copies columns and constraints but no rows, so the caller's table is
        ' left unchanged and FillBIPatients fills this copy.
        AuditTable = audit.Clone
        Tab = New ServiceTab("Alcohol BI", treeImages)
        errorMenu = errors
        ' The trigger codes are registered both as the trigger list and as the "Trigger" group, so
        ' FillBIPatients and the per-patient cycle search use the same codes.
        readcodes.AddTrigger("", 0, "9O13.", "9k16.")
        readcodes.Add("Trigger", "", 0, "9O13.", "9k16.")
        ' The numbers given here are what GetFlag returns later. DebugPatient reads Alcohol Users
        ' flag 1 as a start of that enhanced service and any other flag as an end. BI flags 1, 2
        ' and 3 map to provided, provided by another agency and declined, both in DoAudit's Select
        ' Case and in the tie-break between records on the same date.
        readcodes.Add("Alcohol Users", "", 1, "9k1..")
        readcodes.Add("Alcohol Users", "", 2, "9k12.")
        readcodes.Add("Other", "Positive screening by other agency", 0, "9O...")
        readcodes.Add("FAST", "FAST Questionnaire completed", 0, "9k16.")
        readcodes.Add("Screen Declined", "Alcohol screening declined/not required", 0, "8IA7.")
        readcodes.Add("Weekly Consumption", "", 0, "136V.", "136..")
        readcodes.Add("Daily Consumption", "", 0, "1362.", "1363.", "1364.", "1365.", "1366.", "136X.", "136Z.")
        readcodes.Add("BI", "Brief intervention provided", 1, "9k1A.", "6792.")
        readcodes.Add("BI", "Brief intervention provided by other agency", 2, "9k14.")
        readcodes.Add("BI", "Brief intervention declined", 3, "6782.", "8IAF.")
        readcodes.Add("Leaflet", "Alcohol leaflet given", 0, "8CE1.")

        TreeExclude.Tag = TreeInfo.ToolTipOnly("These patients are currently or were being treated under the" & vbNewLine & "Alcohol Users enhanced service this financial year", "Excluded Patients")
        radioBtnByPass.Text = "Status"
        ' Status grouping is checked by default, so the first createNodes after the audit groups
        ' patients by status.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Patient"
        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList)
        BtnPayment.Text = "Payment"
        BtnFails.Text = "Fails"
        BtnAwaitingBI.Text = "Awaiting BI"
        Tab.AddReportButtons(BtnPayment, BtnFails, BtnAwaitingBI)
    End Sub
    ''' <summary>
    ''' Stays True until DoAudit finds at least one row in AuditTable.
    ''' </summary>
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients As Boolean
        Get
            Return a_noPatients
        End Get
    End Property
    ''' <summary>
    ''' A single debug log shared by every DebugPatient call; DebugPatient copies entries for one
    ''' patient key from it into the caller's table.
    ''' </summary>
    Private BIDebug As New ServiceDebug("Alcohol BI")
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property
    Public Sub renderOutput()
        output.render(Tab)
    End Sub
    Public ReadOnly Property Triggers As String()
        Get
            Return readcodes.GetTriggers(0)
        End Get
    End Property
    Public ReadOnly Property AuditReadCodes As String()
        Get
            Return readcodes.GetReadCodes
        End Get
    End Property
    Public ReadOnly Property AuditCompleted As Boolean
        Get
            Return auditState
        End Get
    End Property
    ''' <summary>
    ''' Refills AuditTable, audits each row, writes the result columns back onto that row, builds
    ''' one tree node per row, then adds summaries, money lines and a financial record. Progress is
    ''' reported through the given worker as a percentage of rows done. The return value is the
    ''' number of patients with a payable screening or BI in the audit period. It must run before
    ''' createNodes, the grouping views and the reports, which read the columns and NodeIDs it sets.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        FillBIPatients(MainDataSet, worker)
        ' The period budget scales the annual budget by AuditDuration over 12; e.g. a budget of
        ' 1200 with AuditDuration 3 gives 300. Each budget line is added later only when its value
        ' is not 0.
        Dim Budget As Decimal = ServiceControls.getBudget("AlcoholBI")
        Dim BIPeriodBudget As Decimal = (Budget * AuditDuration) / 12
        ' The row count check also keeps the 100 / count division from running on an empty table;
        ' e.g. 4 rows advance progress by 25 per row.
        If AuditTable.Rows.Count > 0 Then
            a_noPatients = False
            Dim Percent As Decimal = 100 / AuditTable.Rows.Count
            Dim Progress As Decimal = 0
            worker.ReportProgress(0)
            SetStatusText("Alcohol BI: Starting Audit")

            For Each User As DataRow In AuditTable.Rows
                'Audit for individual patient, each occurance of patient in Triggers table
                Try
                    ' Surname, forename, date of birth, start date, read code and patient key are
                    ' read without DBNull checks, so a null in any of them throws and sends the
                    ' row to the Catch block.
                    Dim surname As String = User.Item("Surname")
                    Dim forename As String = User.Item("Forename")
                    Dim dob As Date = CDate(User.Item("DateOfBirth")).Date
                    Dim chi As String = ""
                    ' CHI is optional and stays an empty string when the field is null.
                    If Not IsDBNull(User.Item("CHINumber")) Then chi = User.Item("CHINumber")
                    Dim trigDate As Date = User.Item("StartDate")
                    Dim trigCode As String = User.Item("Readcode")
                    Dim patKey As String = User.Item("PatientKey")
                    SetStatusText("Alcohol BI: Auditing " & surname & ", " & forename)

                    Dim pati As New TreeNode
                    pati.ForeColor = Color.BlueViolet
                    Dim patientInfo As New TreeInfo(surname, forename, dob, chi, patKey, "Alcohol BI")
                    patientInfo.AllowDebug = True
                    patientInfo.IsMainNode = True
                    pati.Tag = patientInfo
                    ' The patient node starts in blue-violet; rows that produce no cycle are
                    ' turned dark grey later and moved to the exclusions group.
                    pati.Text = patientInfo.NodeText(Date.MinValue, "")

                    ' Clone gives an empty table with the ReadCodes schema, and only this
                    ' patient's rows are imported, so every Select below searches this patient's
                    ' records alone. Single quotes in the key are doubled because the key sits
                    ' inside a quoted literal in the Select filter expression.
                    Dim patientCodes As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    Dim lookup() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & Replace(patKey, "'", "''") & "'")
                    For Each code As DataRow In lookup
                        patientCodes.ImportRow(code)
                    Next
                    Dim criteria As Boolean = True

                    Dim ALUsers() As DataRow = patientCodes.Select(readcodes.GetWhere("Alcohol Users"), "StartDate ASC, ReadCode DESC")
                    'Audit staging removed (from LC10- this has been changed to only one year's payment. This applies from April 2010. From April 2009 payment was made in more frequent stages.
                    Dim ABIUsers() As DataRow = patientCodes.Select(readcodes.GetWhere("Trigger"), "StartDate ASC")
                    ' Each of these groups is sorted oldest first, so the searches below can stop
                    ' at the first record on or after the presentation date.
                    Dim FAST() As DataRow = patientCodes.Select(readcodes.GetWhere("FAST"), "StartDate ASC")
                    Dim ScreenDeclined() As DataRow = patientCodes.Select(readcodes.GetWhere("Screen Declined"), "StartDate ASC")
                    Dim OtherFASTs() As DataRow = patientCodes.Select(readcodes.GetWhere("Other"), "StartDate ASC")
                    ' BI is sorted newest first, so the BI search below takes the latest BI date
                    ' inside the window and then only compares other records on that same date.
                    Dim BI() As DataRow = patientCodes.Select(readcodes.GetWhere("BI"), "StartDate DESC")
                    Dim LeafletInfo() As DataRow = patientCodes.Select(readcodes.GetWhere("Leaflet"), "StartDate ASC")
                    Dim DailyConsumption() As DataRow = patientCodes.Select(readcodes.GetWhere("Daily Consumption"), "StartDate ASC")
                    Dim Weeklyconsumption() As DataRow = patientCodes.Select(readcodes.GetWhere("Weekly Consumption"), "StartDate ASC")

                    ' Holds the previous trigger date seen, so several trigger records on one day
                    ' make a single cycle; Nothing compares lower than any real date, so the first
                    ' trigger always passes.
                    Dim LastBiCycle As Date = Nothing
                    Dim Cycles As New ObjectModel.Collection(Of PresentationCycle)

                    'Patient claims
                    For ABIUser As Integer = 0 To ABIUsers.Length - 1
                        ' Triggers dated on or before this fixed cut-off start no cycle and do not
                        ' update LastBiCycle.
                        If CDate(ABIUsers(ABIUser).Item("StartDate")).Date > #4/1/2011# Then
                            Dim treatcycle As Date = CDate(ABIUsers(ABIUser).Item("StartDate")).Date
                            ' Only triggers on or after this audit row's own trigger date start
                            ' cycles. A patient with several trigger records has one audit row per
                            ' trigger, and each row covers its own trigger onward.
                            If treatcycle >= trigDate And treatcycle <> LastBiCycle Then
                                ' CycleEnd is the day before the next strictly later trigger date,
                                ' or AuditEnd for the last trigger. E.g. triggers on days 10, 10
                                ' and 25 give a cycle from day 10 to day 24, skip the second day
                                ' 10, and give a cycle from day 25 to AuditEnd. The inner loop
                                ' starts at the current index, and the strict comparison skips
                                ' triggers on the same day.
                                Dim CycleEnd As Date = AuditEnd
                                If ABIUser = ABIUsers.Length - 1 Then
                                    CycleEnd = AuditEnd
                                Else
                                    For t As Integer = ABIUser To ABIUsers.Length - 1
                                        Dim tTreatCyle As Date = CDate(ABIUsers(t).Item("StartDate")).Date
                                        If tTreatCyle > treatcycle Then
                                            CycleEnd = tTreatCyle.AddDays(-1).Date
                                            Exit For
                                        End If
                                    Next
                                End If
                                Dim pres As TreeNode = SVToolMain.addNode(pati, 0, treatcycle.ToString("dd/MM/yyyy") & " - Clinical presentation or suspicion", "", "", Color.Black, Nothing)
                                pres.Tag = patientInfo.Clone
                                Dim PresCycle As New PresentationCycle(treatcycle, CycleEnd)
                                ' Cycles are added in trigger date order because the trigger array
                                ' is sorted oldest first; the aggregation below and the AwaitingBI
                                ' check on the last element depend on that order.
                                Cycles.Add(PresCycle)
                                SVToolMain.addNode(pres, 0, "Alcohol Screening", "", "", Color.Blue, Nothing)
                                ' The order of precedence is declined, then other agency, then
                                ' FAST. Each later search runs only when no earlier one matched.
                                ' The declined and other agency searches have no upper date
                                ' limit, so such a record after CycleEnd, even one inside a later
                                ' presentation, still settles this cycle. FAST ends at CycleEnd.
                                For s As Integer = 0 To ScreenDeclined.Length - 1
                                    Dim record As DataRow = ScreenDeclined(s)
                                    If CDate(record.Item("StartDate")).Date >= treatcycle Then
                                        SVToolMain.addNode(pres, 0, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - Alcohol screening declined", "Readcode: " & record.Item("Readcode"), "Alcohol Screening", Color.DarkGray, Nothing)
                                        PresCycle.ScreeningDeclined = True
                                        Exit For
                                    End If

                                Next
                                If Not PresCycle.ScreeningDeclined Then
                                    For other As Integer = 0 To OtherFASTs.Length - 1
                                        Dim record As DataRow = OtherFASTs(other)
                                        If CDate(record.Item("StartDate")).Date >= treatcycle Then
                                            PresCycle.FASTdate = CDate(record.Item("StartDate")).Date
                                            SVToolMain.addNode(pres, 0, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - Positive screening by other agency", "Readcode: " & record.Item("Readcode"), "Alcohol Screening", Color.DarkGray, Nothing)
                                            PresCycle.ScreeningByOther = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If (PresCycle.ScreeningByOther = False And PresCycle.ScreeningDeclined = False) Then
                                    For f As Integer = 0 To FAST.Length - 1
                                        Dim record As DataRow = FAST(f)
                                        ' A FAST record counts only inside the window from
                                        ' treatcycle to CycleEnd, and the first one found settles
                                        ' the cycle; later FAST records in the same window are not
                                        ' read.
                                        If CDate(record.Item("StartDate")).Date >= treatcycle And CDate(record.Item("StartDate")).Date <= CycleEnd Then
                                            Dim value As String = record.Item("Value")
                                            ' Banded text in the value is mapped to one score per
                                            ' band: 0 for the lowest band, 3 and 8 for the higher
                                            ' ones, so FASTpositive and BIIndicated can compare
                                            ' numbers. E.g. a value containing "Score: 3 - 7"
                                            ' gives 3, which is positive.
                                            If value.Contains("Score: 0 - 2") Then
                                                PresCycle.FASTscore = 0
                                                SVToolMain.addNode(pres, 12, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: 0 - 2", "Read code: " & record.Item("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                            ElseIf value.Contains("Score: 3 - 7") Then
                                                PresCycle.FASTscore = 3
                                                SVToolMain.addNode(pres, 12, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: 3 - 7", "Read code: " & record.Item("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                            ElseIf value.Contains("Score: > 7") Then
                                                PresCycle.FASTscore = 8
                                                SVToolMain.addNode(pres, 12, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: > 7", "Read code: " & record.Item("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                            Else
                                                ' Any other text goes to GetScore, which takes the
                                                ' first run of digits. With no digits the score is
                                                ' -1, the node says unknown, and the cycle then
                                                ' counts as BI indicated with no result recorded.
                                                PresCycle.FASTscore = GetScore(value)
                                                If PresCycle.FASTscore >= 0 Then
                                                    SVToolMain.addNode(pres, 12, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: " & PresCycle.FASTscore, "Read code: " & record.Item("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                                Else
                                                    SVToolMain.addNode(pres, 12, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - FAST Questionnaire Score: unknown", "Read code: " & record.Item("ReadCode"), "FAST Questionnaire", Color.DarkGreen, Nothing)
                                                End If
                                            End If
                                            ' FASTdate is the screening date from which BI records
                                            ' are accepted below.
                                            PresCycle.FASTCompleted = True
                                            PresCycle.FASTdate = CDate(record.Item("StartDate")).Date
                                            Exit For
                                        End If
                                    Next
                                    ' Reached only when screening was neither declined nor done by
                                    ' another agency, so this line appears only when no FAST
                                    ' record fell inside the window.
                                    If PresCycle.FASTCompleted = False Then
                                        SVToolMain.addNode(pres, 13, "FAST questionnaire/declined/not required: Not recorded", "FAST questionnaire/declined/not required should be recorded at time of presentation.", "FAST Questionnaire", Color.Red, Nothing)
                                    End If
                                End If


                                'only find BI completed on the date of screening or later
                                Dim BIfound As Boolean = False
                                ' BiCMPDate stays Nothing until a record inside the window is
                                ' found, and BiCMPcode holds that record's flag, with -1 meaning
                                ' none.
                                Dim BiCMPDate As Date = Nothing
                                Dim BiCMPcode As Integer = -1
                                Dim BiCMPReadcode As String = ""
                                For BiRecordIndex As Integer = 0 To BI.Length - 1
                                    Dim record As DataRow = BI(BiRecordIndex)
                                    Dim recordDate As Date = CDate(record.Item("StartDate")).Date
                                    ' The lower bound is FASTdate. For other agency screening that
                                    ' is the other agency record's date, and for declined
                                    ' screening it is still the default Date, so any record up to
                                    ' CycleEnd is taken.
                                    If recordDate >= PresCycle.FASTdate And recordDate <= CycleEnd Then
                                        Dim flag As Integer = readcodes.GetFlag(record.Item("ReadCode"))
                                        If BiCMPDate = Nothing Then
                                            BiCMPDate = recordDate
                                            BiCMPcode = flag
                                            BiCMPReadcode = record.Item("ReadCode")
                                        Else
                                            ' Records on the chosen date compete by flag and the
                                            ' highest wins, so declined (3) beats other agency
                                            ' (2), which beats provided (1); e.g. flags 1 and 3 on
                                            ' the same day leave the cycle marked declined.
                                            ' Because the array runs newest first, the first
                                            ' in-window record on an earlier date ends the loop.
                                            If recordDate = BiCMPDate Then
                                                If flag > BiCMPcode Then
                                                    BiCMPcode = flag
                                                    BiCMPReadcode = record.Item("ReadCode")
                                                End If
                                            Else
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next

                                ' BI lines are shown only after completed or other agency
                                ' screening, and only when BI is indicated or a BI record was
                                ' found. E.g. FAST score 0 with no BI record goes to the Else
                                ' branch instead.
                                If (PresCycle.BIIndicated Or BiCMPDate <> Nothing) And (PresCycle.ScreeningComplete Or PresCycle.ScreeningByOther) Then
                                    ' Completed screening with no readable score and no BI record
                                    ' shows a question line instead of the "not recorded" fail
                                    ' line.
                                    If Not PresCycle.ScreeningByOther And Not PresCycle.FASTResultRecorded And BiCMPDate = Nothing Then
                                        SVToolMain.addNode(pres, 0, "Brief Intervention may be indicated - FAST score unknown? ", "", "", Color.Blue, Nothing)
                                    Else
                                        If PresCycle.BIIndicated Then
                                            SVToolMain.addNode(pres, 0, "Brief Intervention Indicated", "", "", Color.Blue, Nothing)
                                        End If
                                        If BiCMPDate = Nothing Then
                                            SVToolMain.addNode(pres, 13, "Brief Intervention - not recorded", "Patients with a FAST Score of 3 or above should be provided a brief intervention", "Brief Intervention", Color.Red, Nothing)
                                        Else
                                            ' Only flag 1 sets BIRecorded and BIdate, which
                                            ' BIComplete and the later claim date need. Flags 2
                                            ' and 3 set BIByOther or BIDeclined, and the cycle's
                                            ' BI status becomes 0.
                                            Select Case BiCMPcode
                                                Case 1
                                                    SVToolMain.addNode(pres, 12, BiCMPDate.ToString("dd/MM/yyyy") & " - Brief intervention provided", "Read code: " & BiCMPReadcode, "Brief Intervention", Color.DarkGreen, Nothing)
                                                    PresCycle.BIRecorded = True
                                                    PresCycle.BIdate = BiCMPDate
                                                Case 2
                                                    SVToolMain.addNode(pres, 0, BiCMPDate.ToString("dd/MM/yyyy") & " - Brief intervention provided by other agency", "Read code: " & BiCMPReadcode, "Brief Intervention", Color.DarkGray, Nothing)
                                                    PresCycle.BIByOther = True
                                                Case 3
                                                    SVToolMain.addNode(pres, 0, BiCMPDate.ToString("dd/MM/yyyy") & " - Brief intervention declined / not required", "Read code: " & BiCMPReadcode, "Brief Intervention", Color.DarkGray, Nothing)
                                                    PresCycle.BIDeclined = True
                                            End Select
                                        End If
                                    End If
                                Else
                                    ' Nothing is shown when screening was declined. Otherwise a
                                    ' recorded negative score shows as not indicated, and a cycle
                                    ' with no screening result at all shows BI as possibly
                                    ' indicated.
                                    If Not PresCycle.ScreeningDeclined And Not PresCycle.BIIndicated And PresCycle.FASTResultRecorded And Not PresCycle.FASTpositive Then
                                        SVToolMain.addNode(pres, 0, "Brief Intervention not indicated - FAST score negative", "", "", Color.Blue, Nothing)
                                    ElseIf Not PresCycle.ScreeningDeclined And Not PresCycle.BIIndicated And Not PresCycle.FASTResultRecorded Then
                                        SVToolMain.addNode(pres, 0, "Brief Intervention may be indicated - FAST score unknown? ", "", "", Color.Blue, Nothing)
                                    End If
                                End If


                                For lp As Integer = 0 To LeafletInfo.Length - 1
                                    Dim record As DataRow = LeafletInfo(lp)
                                    ' Only the first leaflet record inside the window is shown and
                                    ' marked.
                                    If CDate(record.Item("StartDate")).Date >= treatcycle And CDate(record.Item("StartDate")).Date <= CycleEnd Then
                                        SVToolMain.addNode(pres, 0, CDate(record.Item("StartDate")).Date.ToString("dd/MM/yyyy") & " - Alcohol leaflet given", "", "", Color.DarkGray, Nothing)
                                        PresCycle.LeafletGiven = True
                                        Exit For
                                    End If
                                Next
                                ' Each status is 2 for complete, 1 for incomplete, and 0 when
                                ' neither applies, such as declined, other agency or BI not
                                ' indicated. The icon index is 25 + 3 × screening + BI; e.g.
                                ' complete screening (2) with an incomplete BI (1) gives 32.
                                Dim BiStatus As Integer = 0
                                Dim ScreeningStatus As Integer = 0
                                If PresCycle.ScreeningComplete = True Then
                                    ScreeningStatus = 2
                                ElseIf PresCycle.ScreeningIncomplete = True Then
                                    ScreeningStatus = 1
                                End If
                                If PresCycle.BIComplete = True Then
                                    BiStatus = 2
                                ElseIf PresCycle.BIIncomplete = True Then
                                    BiStatus = 1
                                End If
                                If ScreeningStatus = 0 And BiStatus = 0 Then
                                    pres.ImageIndex = 25
                                    pres.SelectedImageIndex = 25
                                End If
                                If ScreeningStatus = 0 And BiStatus = 1 Then
                                    pres.ImageIndex = 26
                                    pres.SelectedImageIndex = 26
                                End If
                                If ScreeningStatus = 0 And BiStatus = 2 Then
                                    pres.ImageIndex = 27
                                    pres.SelectedImageIndex = 27
                                End If
                                If ScreeningStatus = 1 And BiStatus = 0 Then
                                    pres.ImageIndex = 28
                                    pres.SelectedImageIndex = 28
                                End If
                                If ScreeningStatus = 1 And BiStatus = 1 Then
                                    pres.ImageIndex = 29
                                    pres.SelectedImageIndex = 29
                                End If
                                If ScreeningStatus = 1 And BiStatus = 2 Then
                                    pres.ImageIndex = 30
                                    pres.SelectedImageIndex = 30
                                End If
                                If ScreeningStatus = 2 And BiStatus = 0 Then
                                    pres.ImageIndex = 31
                                    pres.SelectedImageIndex = 31
                                End If
                                If ScreeningStatus = 2 And BiStatus = 1 Then
                                    pres.ImageIndex = 32
                                    pres.SelectedImageIndex = 32
                                End If
                                If ScreeningStatus = 2 And BiStatus = 2 Then
                                    pres.ImageIndex = 33
                                    pres.SelectedImageIndex = 33
                                End If
                            End If
                            ' Updated for every trigger after the cut-off, including ones skipped
                            ' for being before trigDate or on a repeated date.
                            LastBiCycle = treatcycle
                        End If
                    Next
                    ' Most flags below are OR-ed over all cycles. ScrByOther, FASTmissing and
                    ' PossibleFailBI are reset on each pass, so they reflect the last cycle only,
                    ' and the two status maxima keep the highest status seen in any cycle.
                    Dim ScrClaim As Boolean = False
                    Dim BIClaim As Boolean = False

                    Dim AlUser As Boolean = False

                    Dim ScrByOther As Boolean = False
                    Dim ScrDeclined As Boolean = False
                    Dim FASTcomplete As Boolean = False
                    Dim BIOffer As Boolean = False
                    Dim BiRecord As Boolean = False
                    Dim LeafGiven As Boolean = False
                    Dim ClaimNote As String = ""
                    Dim BiByOther As Boolean = False
                    Dim BiDeclined As Boolean = False
                    Dim Daily As Boolean = False
                    Dim Weekly As Boolean = False
                    Dim BiIncomplete As Boolean = False
                    Dim ScrIncomplete As Boolean = False
                    Dim FASTmissing As Boolean = False
                    Dim PossibleFailBI As Boolean = False
                    ' ScreeningPassDate is the start of the first cycle with completed screening,
                    ' and BipassDate1 is the BI date of the first cycle with a completed BI; both
                    ' stay Nothing when no cycle qualifies.
                    Dim ScreeningPassDate As Date = Nothing
                    Dim BipassDate1 As Date = Nothing
                    ' The maxima start at -1 so the first cycle always raises them; with no cycles
                    ' they stay -1, but the patient is then excluded anyway.
                    Dim ScreengingStatusMAX As Integer = -1
                    Dim BIStatusMAX As Integer = -1
                    ' A patient becomes eligible as soon as one cycle exists.
                    Dim EligiblePatient As Boolean = False
                    For Each cycle As PresentationCycle In Cycles
                        EligiblePatient = True
                        ScrByOther = False
                        FASTmissing = False
                        PossibleFailBI = False
                        If cycle.ScreeningComplete And cycle.ScreeningByOther = False Then ScrClaim = True
                        If cycle.ScreeningIncomplete = True Then ScrIncomplete = True
                        If cycle.ScreeningDeclined = True Then ScrDeclined = True
                        If cycle.BIComplete = True Then BIClaim = True
                        If cycle.FASTpositive = True Then AlUser = True ' Fast Check
                        If cycle.ScreeningByOther = True Then ScrByOther = True
                        If cycle.FASTCompleted = True Then FASTcomplete = True
                        If cycle.BIRecorded = True Then BiRecord = True
                        If cycle.BIIncomplete = True Then BiIncomplete = True
                        If cycle.LeafletGiven = True Then LeafGiven = True
                        If cycle.BIByOther = True Then BiByOther = True
                        If cycle.BIDeclined = True Then BiDeclined = True
                        If cycle.DailyCompleted = True Then Daily = True
                        If cycle.WeeklyCompleted = True Then Weekly = True
                        If cycle.FASTCompleted And Not cycle.FASTResultRecorded Then FASTmissing = True
                        If cycle.BIIndicated And cycle.FASTpositive Then PossibleFailBI = True
                        Dim SrStatus As Integer = 0
                        If cycle.ScreeningComplete = True Then
                            SrStatus = 2
                            If ScreeningPassDate = Nothing Then ScreeningPassDate = cycle.CycleStart
                        ElseIf cycle.ScreeningIncomplete = True Then
                            SrStatus = 1
                        Else
                            SrStatus = 0
                        End If
                        If SrStatus > ScreengingStatusMAX Then ScreengingStatusMAX = SrStatus
                        Dim BistatusRec As Integer
                        If cycle.BIComplete = True Then
                            BistatusRec = 2
                            If BipassDate1 = Nothing Then BipassDate1 = cycle.BIdate
                        ElseIf cycle.BIIncomplete = True Then
                            BistatusRec = 1
                        Else
                            BistatusRec = 0
                        End If
                        If BistatusRec > BIStatusMAX Then BIStatusMAX = BistatusRec
                    Next
                    ' Both grouping views filter on Included together with Enabled.
                    User.Item("Included") = EligiblePatient
                    ' Only the last cycle decides AwaitingBI; AndAlso keeps Cycles(-1) from being
                    ' read when there are no cycles.
                    If Cycles.Count > 0 AndAlso Cycles(Cycles.Count - 1).AwaitingBI = True Then
                        User.Item("AwaitingBI") = True
                        User.Item("LastScreen") = Cycles(Cycles.Count - 1).CycleStart
                    End If
                    Dim pybleScreen As Boolean = False
                    Dim pybleBi As Boolean = False

                    If EligiblePatient = True Then
                        counts.Incriment("Eligible Patients")
                        If AlUser = True Then
                            counts.Incriment("FAST positive")
                        End If
                        ' Completed BIs are counted at three levels by BipassDate1: every one for
                        ' the contract, those from startOfYear to AuditEnd for this year, and
                        ' those from AuditStart to AuditEnd for this period, which alone set
                        ' FirstBI and make the BI payable. E.g. a BI date after startOfYear but
                        ' before AuditStart counts for the year and adds a note that it was in
                        ' previous months' claims.
                        If BIClaim = True Then  'BI
                            counts.Incriment("BI claims this contract")
                            If BipassDate1 >= startOfYear And BipassDate1 <= AuditEnd Then
                                counts.Incriment("BI claims this year")
                                If BipassDate1 >= AuditStart And BipassDate1 <= AuditEnd Then
                                    counts.Incriment("BI claims")
                                    User.Item("FirstBI") = True
                                    pybleBi = True

                                Else
                                    Dim BIOldClaim As New TreeNode("Brief intervention included in previous months claims")
                                    BIOldClaim.ForeColor = Color.Blue
                                    BIOldClaim.Tag = patientInfo.Clone
                                    ' Notes are inserted at index 0 so they sit above the
                                    ' presentation nodes.
                                    pati.Nodes.Insert(0, BIOldClaim)
                                End If
                            Else
                                Dim BIOldClaim As New TreeNode("Brief intervention claimed for in previous financial year")
                                BIOldClaim.ForeColor = Color.Blue
                                BIOldClaim.Tag = patientInfo.Clone
                                pati.Nodes.Insert(0, BIOldClaim)
                            End If
                        End If
                        ' Screening uses the same three levels, with ScreeningPassDate for the
                        ' contract and year tests; when the inner test passes, FirstScrn is set
                        ' and screening becomes payable.
                        If ScrClaim = True Then 'Screening
                            counts.Incriment("Screening claims this contract")
                            If ScreeningPassDate >= startOfYear And ScreeningPassDate <= AuditEnd Then
                                counts.Incriment("Screening claims this year")
                                If ScreeningPassDate >= AuditStart And BipassDate1 <= AuditEnd Then
                                    counts.Incriment("Screening claims")
                                    User.Item("FirstScrn") = True
                                    pybleScreen = True

                                Else
                                    Dim ScrnOldClaim As New TreeNode("Screening included in previous months claims")
                                    ScrnOldClaim.ForeColor = Color.Blue
                                    ScrnOldClaim.Tag = patientInfo.Clone
                                    pati.Nodes.Insert(0, ScrnOldClaim)
                                End If
                            Else
                                Dim ScrnOldClaim As New TreeNode("Screening claimed for in previous financial year")
                                ScrnOldClaim.ForeColor = Color.Blue
                                ScrnOldClaim.Tag = patientInfo.Clone
                                pati.Nodes.Insert(0, ScrnOldClaim)
                            End If

                        End If
                        ' The patient counts once for this year when either claim date falls
                        ' between startOfYear and AuditEnd.
                        If (ScrClaim = True And ScreeningPassDate >= startOfYear And ScreeningPassDate <= AuditEnd) Or (BIClaim = True And BipassDate1 >= startOfYear And BipassDate1 <= AuditEnd) Then
                            counts.Incriment("patient claims this year")
                        End If
                        ' Each payable patient gets one export row, with 0 for whichever part is
                        ' not payable this period; e.g. screening only gives 5 and 0. The counter
                        ' rises once per patient whatever the mix, and its total is DoAudit's
                        ' return value.
                        If pybleScreen = True And pybleBi = True Then
                            counts.Incriment("patients being claimed for")
                            SVToolMain.AddToExport(MainDataSet, User, Me.ServiceName, "", trigDate, PaymentScreening, PaymentBI, 0)
                        ElseIf pybleScreen = True And pybleBi = False Then
                            counts.Incriment("patients being claimed for")
                            SVToolMain.AddToExport(MainDataSet, User, Me.ServiceName, "", trigDate, PaymentScreening, 0, 0)
                        ElseIf pybleScreen = False And pybleBi = True Then
                            counts.Incriment("patients being claimed for")
                            SVToolMain.AddToExport(MainDataSet, User, Me.ServiceName, "", trigDate, 0, PaymentBI, 0)
                        End If
                        If ScrByOther = True Then
                            counts.Incriment("Patient Screened by other")
                        End If
                        ' Screening text follows the highest status. Status 2 is split by date
                        ' into this period, earlier this year, or a previous year. Status 1 is
                        ' Incomplete, allows a forced claim, and adds a fail entry when no cycle
                        ' had a FAST record. Status 0 is Other agency when the last cycle was
                        ' screened by another agency, and otherwise Screening declined, which is
                        ' also counted.
                        If ScreengingStatusMAX = 2 Then
                            If ScreeningPassDate >= startOfYear And ScreeningPassDate <= AuditEnd Then
                                If ScreeningPassDate >= AuditStart And ScreeningPassDate <= AuditEnd Then
                                    User.Item("Screening") = "Complete"
                                Else
                                    User.Item("Screening") = "Previous Month"
                                End If
                                User.Item("ScrnPaymentThisYear") = True
                            Else
                                User.Item("Screening") = "Previous year"
                            End If
                        ElseIf ScreengingStatusMAX = 1 Then
                            User.Item("Screening") = "Incomplete"
                            patientInfo.AllowForceClaim = True
                            If FASTcomplete = False Then
                                addToFails(MainDataSet, Me.ServiceName, "Screening: FAST questionnaire", "Not recorded, must be recorded on or after date of presentation", User)
                                HasFails = True
                            End If
                        Else
                            If ScrByOther = True Then
                                User.Item("Screening") = "Other agency"
                            Else
                                User.Item("Screening") = "Screening declined"
                                counts.Incriment("screening declined")
                            End If
                        End If
                        ' BI text follows the same pattern using BipassDate1. Status 1 adds a fail
                        ' entry only when the last cycle had a FAST record without a readable
                        ' score. Status 0 becomes Declined, Other agency, "-" when any cycle's
                        ' screening was incomplete, or Not required.
                        If BIStatusMAX = 2 Then
                            If BipassDate1 >= startOfYear And BipassDate1 <= AuditEnd Then
                                If BipassDate1 >= AuditStart And BipassDate1 <= AuditEnd Then
                                    User.Item("BriefIntervention") = "Complete"
                                Else
                                    User.Item("BriefIntervention") = "Previous month"
                                End If
                                User.Item("BIPaymentThisYear") = True
                            Else
                                User.Item("BriefIntervention") = "Previous year"
                            End If
                        ElseIf BIStatusMAX = 1 Then
                            User.Item("BriefIntervention") = "Incomplete"
                            patientInfo.AllowForceClaim = True
                            If FASTmissing Then
                                addToFails(MainDataSet, Me.ServiceName, "BI: FAST score", "FAST score is required to determine eligibility for Brief Intervention, the score should be recorded in the read code comments for FAST questionnaire.", User)
                                HasFails = True
                            End If
                        Else
                            If BiDeclined = True Then
                                User.Item("BriefIntervention") = "Declined"
                            ElseIf BiByOther = True Then
                                User.Item("BriefIntervention") = "Other agency"
                            ElseIf ScrIncomplete = True Then
                                User.Item("BriefIntervention") = "-"
                            Else
                                User.Item("BriefIntervention") = "Not required"
                            End If
                        End If

                        If ScrDeclined = True Then
                            counts.Incriment("patient declined screening")
                        End If
                        If BiDeclined = True Then
                            counts.Incriment("patient declined BI")
                        End If
                        If FASTcomplete = True Then
                            counts.Incriment("Patient completed FAST")
                        End If
                        If BIOffer = True Then
                            counts.Incriment("Patient Offered BI")
                        End If
                        If BiRecord = True Then
                            counts.Incriment("Patient provided BI")
                        End If
                        If LeafGiven = True Then
                            counts.Incriment("Patient given Leaflet")
                        End If
                        If BiByOther = True Then
                            counts.Incriment("Patient BI by Other")
                        End If
                        ' nodes.addNode returns the key stored in NodeID; GroupBySatus and
                        ' GroupByAtoZ fetch the node back through it, so only eligible rows have a
                        ' node there.
                        User.Item("NodeID") = nodes.addNode(pati)

                        ' A fail is counted only when no cycle gave a claim and some cycle was
                        ' incomplete. These counts drive the possible additional income lines;
                        ' e.g. 3 screening fails show 15.
                        If ScrClaim = False And ScrIncomplete = True Then
                            counts.Incriment("Fail Screening")
                        End If
                        If BIClaim = False And BiIncomplete = True Then
                            counts.Incriment("Fail BI")
                        End If
                        ' GroupBySatus reads these stored maxima to choose each patient's group.
                        User.Item("ScreeningScore") = ScreengingStatusMAX
                        User.Item("BIScore") = BIStatusMAX
                        ' Uses the same icon mapping as the cycle nodes, 25 + 3 ×
                        ' ScreengingStatusMAX + BIStatusMAX; e.g. maxima of 1 and 0 give 28.
                        If ScreengingStatusMAX = 0 And BIStatusMAX = 0 Then
                            pati.ImageIndex = 25
                            pati.SelectedImageIndex = 25
                        End If
                        If ScreengingStatusMAX = 0 And BIStatusMAX = 1 Then
                            pati.ImageIndex = 26
                            pati.SelectedImageIndex = 26
                        End If
                        If ScreengingStatusMAX = 0 And BIStatusMAX = 2 Then
                            pati.ImageIndex = 27
                            pati.SelectedImageIndex = 27
                        End If
                        If ScreengingStatusMAX = 1 And BIStatusMAX = 0 Then
                            pati.ImageIndex = 28
                            pati.SelectedImageIndex = 28
                        End If
                        If ScreengingStatusMAX = 1 And BIStatusMAX = 1 Then
                            pati.ImageIndex = 29
                            pati.SelectedImageIndex = 29
                        End If
                        If ScreengingStatusMAX = 1 And BIStatusMAX = 2 Then
                            pati.ImageIndex = 30
                            pati.SelectedImageIndex = 30
                        End If
                        If ScreengingStatusMAX = 2 And BIStatusMAX = 0 Then
                            pati.ImageIndex = 31
                            pati.SelectedImageIndex = 31
                        End If
                        If ScreengingStatusMAX = 2 And BIStatusMAX = 1 Then
                            pati.ImageIndex = 32
                            pati.SelectedImageIndex = 32
                        End If
                        If ScreengingStatusMAX = 2 And BIStatusMAX = 2 Then
                            pati.ImageIndex = 33
                            pati.SelectedImageIndex = 33
                        End If

                    Else
                        ' Rows with no cycle, meaning no trigger after the cut-off on or after
                        ' this row's trigger date, are greyed out, collected under exclusions and
                        ' never get a NodeID.
                        pati.ForeColor = Color.DarkGray
                        TreeExclude.Nodes.Add(pati)
                    End If
                Catch ex As Exception
                    ' Placeholder texts stand in for any null field, so the error node can still
                    ' be built; a date of birth that IsDate rejects also keeps its placeholder.
                    Dim unhandledText As String = "<invalid surname>"
                    Dim unhandledforename As String = "<invalid forename>"
                    Dim unhandledDob As String = "<invalid date of birth>"
                    Dim unhandledChi As String = "<invalid CHInumber>"
                    If Not IsDBNull(User.Item("Surname")) Then unhandledText = User.Item("Surname")
                    If Not IsDBNull(User.Item("Forename")) Then unhandledforename = User.Item("Forename")
                    If Not IsDBNull(User.Item("DateOfBirth")) Then
                        If IsDate(User.Item("DateOfBirth")) Then unhandledDob = CDate(User.Item("DateOfBirth")).ToString("dd/MM/yyyy")
                    End If
                    If Not IsDBNull(User.Item("CHINumber")) Then unhandledChi = User.Item("CHINumber")
                    Dim unhandled As New TreeNode
                    unhandled.Text = unhandledText & "; " & unhandledforename & "; DOB: " & unhandledDob & "; CHI: " & unhandledChi
                    unhandled.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(unhandled)
                    ' Enabled = False removes the row from both grouping views, which select only
                    ' rows with Enabled = True.
                    User.Item("Enabled") = False
                End Try
                ' Progress advances for every row, whether or not the row threw.
                Progress += Percent
                worker.ReportProgress(Progress)
            Next
            ' The summary lines read the counters filled during the row loop.
            output.AddSummary("Number of eligible patients", counts.GetCount("Eligible patients"))
            output.AddSummary("Screening")
            output.AddSummary("Number of claims during the audit period", counts.GetCount("Screening claims"))
            output.AddSummary("Number of claims since April 1st 2011", counts.GetCount("Screening claims this contract"))
            output.AddSummary("Number of patients screened by other agencies", counts.GetCount("Patient Screened by other"))
            output.AddSummary("Number of patients who declined screening", counts.GetCount("patient declined screening"))
            output.AddSummary("Number of patients who received a FAST questionnaire", counts.GetCount("Patient completed FAST"))
            Dim eligableNoScreened As Integer = counts.GetCount("Patient completed FAST")
            Dim eligableNoBI As Integer = (counts.GetCount("FAST Positive") + counts.GetCount("Patient Screened by other"))
            output.AddSummary("Brief Intervention")
            output.AddSummary("Number of claims during the audit period", counts.GetCount("BI claims"))
            output.AddSummary("Number of claims since April 1st 2011", counts.GetCount("BI claims this contract"))
            output.AddSummary("Number of patients provided with a brief intervention", counts.GetCount("Patient provided BI"))
            output.AddSummary("Number of patients provided with a BI by other agencies", counts.GetCount("Patient BI by Other"))
            output.AddSummary("Number of patients who were offered a BI", counts.GetCount("patient offered BI"))
            output.AddSummary("Number of patients who declined / did not require a BI", counts.GetCount("patient declined BI"))
            Dim eligableNoProvided As Integer = counts.GetCount("Patient provided BI")

            output.AddMoney("Screening", True)
            output.AddMoney("Current income available for the audit period", PaymentScreening * counts.GetCount("Screening claims"))
            output.AddMoney("Current income available for this financial year", PaymentScreening * counts.GetCount("Screening claims this year"))
            output.AddMoney("Possible additional income for patients currently failing", PaymentScreening * counts.GetCount("Fail Screening"), True)
            output.AddMoney("Brief Interventions", True)
            output.AddMoney("Current income available for the audit period", PaymentBI * counts.GetCount("BI claims"))
            output.AddMoney("Current income available for this financial year", PaymentBI * counts.GetCount("BI claims this year"))
            output.AddMoney("Possible additional income for patients currently failing", PaymentBI * counts.GetCount("Fail BI"), True)
            ' Income for the period and for the year: e.g. 10 screening and 4 BI claims give 10 ×
            ' 5 + 4 × 35 = 190. Each is compared with its budget only when that budget is not 0.
            Dim MonetyAval As Decimal = (PaymentScreening * counts.GetCount("Screening claims")) + (PaymentBI * counts.GetCount("BI claims"))
            Dim MonetyAvalF As Decimal = (PaymentScreening * counts.GetCount("Screening claims this year")) + (PaymentBI * counts.GetCount("BI claims this year"))
            If BIPeriodBudget <> 0 Then
                output.AddPeriodBudget(MonetyAval, BIPeriodBudget)
            End If
            If Budget <> 0 Then
                output.AddAnnualBudget(MonetyAvalF, Budget)
            End If

            output.AddIcon("Patients")
            output.AddIcon(TreeIcon.Tick, "Complete", "")
            output.AddIcon(TreeIcon.Cross, "Incomplete", "")
            output.AddIcon(TreeIcon.Declined, "Not required / declined", "For screening: Was declined by patient or is not required as the patient was screened positive by another agency." & vbNewLine & vbNewLine & "For brief intervention: Was not required / patient not suitable, was declined by the patient or was provided by another agency.")
            output.AddIcon(TreeIcon.Information, _
                      "The left icon represents screening" & vbNewLine & "The right icon represents brief intervention", "")
            output.AddIcon("Criteria")
            output.AddIcon(TreeIcon.Tick, "Passed", "")
            output.AddIcon(TreeIcon.Cross, "Failed", "")
            worker.ReportProgress(100)
            SetStatusText("Alcohol BI: Audit complete!")
        Else
            worker.ReportProgress(0)
            SetStatusText("Alcohol BI: skipped - no patients found")
        End If
        ' Computed outside the row count check, so a financial record is written even when no
        ' patients were found, with zero claims and income.
        Dim FinanceMoneyAvial As Decimal = (PaymentScreening * counts.GetCount("Screening claims this year")) + (PaymentBI * counts.GetCount("BI claims this year"))
        SVToolMain.AddToFinancial(MainDataSet, Me.ServiceName, counts.GetCount("patient claims this year"), Budget, FinanceMoneyAvial)
        ' Marks the audit as done even when there were no rows, which enables createNodes and
        ' ToggleErrors.
        auditState = True
        Return PatientsBeingClaimedFor

    End Function
    ''' <summary>
    ''' Replays the cycle checks for one patient key and logs every record considered, with its
    ''' outcome, as events under named criteria in the shared debug log, then copies the log into
    ''' debugTable after each audit row of that patient. It changes no counters, tree nodes or audit
    ''' columns. It also checks the Alcohol Users enhanced service dates and reads a trigger type
    ''' from the trigger's value text.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String, ByVal debugTable As DataTable)
        Dim Patients() As DataRow = AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'", "")
        If Patients.Length > 0 Then
            For Each User As DataRow In Patients
                Dim Readcode As String = User.Item("Readcode")
                Dim TriggerDate As Date = User.Item("StartDate")
                Dim patientCodes As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim lookup() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & Replace(patientKey, "'", "''") & "'")
                For Each code As DataRow In lookup
                    patientCodes.ImportRow(code)
                Next
                Dim ALUsers() As DataRow = patientCodes.Select(readcodes.GetWhere("Alcohol Users"), "StartDate ASC, Readcode DESC")
                Dim triggers() As DataRow = patientCodes.Select(readcodes.GetWhere("Trigger"), "StartDate ASC")
                Dim FAST() As DataRow = patientCodes.Select(readcodes.GetWhere("FAST"), "StartDate ASC")
                Dim ScreenDeclined() As DataRow = patientCodes.Select(readcodes.GetWhere("Screen Declined"), "StartDate ASC")
                Dim OtherFASTs() As DataRow = patientCodes.Select(readcodes.GetWhere("Other"), "StartDate ASC")
                Dim BIOffered() As DataRow = patientCodes.Select(readcodes.GetWhere("BI Offered"), "StartDate ASC")
                ' Here BI is sorted oldest first, so the first record inside the window becomes
                ' the match and its date is kept.
                Dim BI() As DataRow = patientCodes.Select(readcodes.GetWhere("BI"), "StartDate ASC")
                Dim DailyConsumption() As DataRow = patientCodes.Select(readcodes.GetWhere("Daily Consumption"), "StartDate ASC")
                Dim Weeklyconsumption() As DataRow = patientCodes.Select(readcodes.GetWhere("Weekly Consumption"), "StartDate ASC")

                Dim LastBiCycle As Date = Nothing
                Dim Cycles As New ObjectModel.Collection(Of PresentationCycle)

                Dim myCriteria As ServiceDebug.debugCriteria
                Dim patientDebug As ServiceDebug.DebugPatient = BIDebug.addPatient(patientKey, TriggerDate, Readcode)
                'Patient claims
                For ABIUser As Integer = 0 To triggers.Length - 1
                    ' Cycles are split in the same way: one cycle per distinct trigger date on or
                    ' after this row's trigger date, ending the day before the next later trigger
                    ' or at AuditEnd.
                    If CDate(triggers(ABIUser).Item("StartDate")).Date >= TriggerDate And CDate(triggers(ABIUser).Item("StartDate")).Date <> LastBiCycle Then
                        Dim treatcycle As Date = CDate(triggers(ABIUser).Item("StartDate")).Date
                        Dim CycleEnd As Date = AuditEnd

                        If ABIUser = triggers.Length - 1 Then
                            CycleEnd = AuditEnd
                        Else
                            For t As Integer = ABIUser To triggers.Length - 1
                                Dim tTreatCyle As Date = CDate(triggers(t).Item("StartDate")).Date
                                If tTreatCyle > treatcycle Then
                                    CycleEnd = tTreatCyle.AddDays(-1).Date
                                    Exit For
                                End If
                            Next
                        End If
                        ' The keywords are tested in order and each match overwrites the previous
                        ' one, so the last listed keyword present wins; e.g. a value containing
                        ' both "social" and "physical" gives Physical, and one containing none
                        ' gives Not recorded.
                        Dim TriggerCodeDescription As String = triggers(ABIUser).Item("Value")
                        Dim TriggerType As String = ""
                        If TriggerCodeDescription.ToLower.Contains("social") Then TriggerType = "Social"
                        If TriggerCodeDescription.ToLower.Contains("occupational") Then TriggerType = "Occupational"
                        If TriggerCodeDescription.ToLower.Contains("psychiatric") Then TriggerType = "Psychiatric"
                        If TriggerCodeDescription.ToLower.Contains("physical") Then TriggerType = "Physical"
                        If TriggerType = "" Then TriggerType = "Not recorded"
                        'check if patient on ES
                        Dim DateOnES As Date = Nothing
                        Dim DateOffES As Date = Nothing
                        Dim ESDateOnForFY As Date = Nothing
                        ' A start record (flag 1) before the presentation sets DateOnES and clears
                        ' DateOffES, and an end record before it sets DateOffES. Inside the window
                        ' only the first start sets ESDateOnForFY and only an unset DateOffES is
                        ' filled. The criterion fails when the service started before the
                        ' presentation and did not end before it.
                        If ALUsers.Length > 0 Then
                            myCriteria = patientDebug.newCriteria("Presentation " & (ABIUser + 1).ToString & ": Alcohol Users enhanced service", readcodes.GetWhere("Alcohol Users"))
                            For Each Alcoholrecord As DataRow In ALUsers
                                Dim Outcome As String = ""
                                Dim AlcoholDate As Date = CDate(Alcoholrecord.Item("StartDate")).Date
                                Dim Alcoholcode As String = Alcoholrecord.Item("ReadCode")
                                If readcodes.GetFlag(Alcoholcode) = 1 Then
                                    'This is a start alcohol users transaction
                                    If AlcoholDate < treatcycle Then
                                        DateOffES = Nothing
                                        DateOnES = AlcoholDate
                                        Outcome = "Alcohol Users enhanced service commenced - before presentation date"
                                    ElseIf AlcoholDate >= treatcycle And AlcoholDate <= CycleEnd Then
                                        If ESDateOnForFY = Nothing Then
                                            ESDateOnForFY = AlcoholDate
                                            Outcome = "Alcohol Users enhanced service commenced - after presentation date"
                                        End If
                                    End If
                                Else
                                    If AlcoholDate < treatcycle Then
                                        DateOffES = AlcoholDate
                                        Outcome = "Alcohol Users enhanced service completed - before presentation date"
                                    ElseIf AlcoholDate >= treatcycle And AlcoholDate <= CycleEnd Then
                                        If DateOffES = Nothing Then
                                            DateOffES = AlcoholDate
                                        End If
                                    End If
                                End If
                                myCriteria.addEvent(Alcoholcode, AlcoholDate, "", Alcoholrecord.Item("Source"), Outcome)
                            Next
                            If (DateOnES <> Nothing And (DateOffES = Nothing Or DateOffES >= treatcycle)) Then
                                myCriteria.passed = False
                            Else
                                myCriteria.passed = True
                            End If
                        End If
                        ' The screening and BI checks below run only when the service is not open
                        ' with no end date and no end date falls on or after the presentation.
                        ' Otherwise this presentation is logged only for the enhanced service
                        ' check.
                        If Not ((DateOnES <> Nothing And DateOffES = Nothing) Or DateOffES >= treatcycle) Then
                            Dim Pcycle As New PresentationCycle(treatcycle, CycleEnd)
                            'Debug library event ALC07
                            myCriteria = patientDebug.newCriteria("Presentation " & (ABIUser + 1).ToString & " - Screening: Alcohol screening declined", readcodes.GetWhere("Screen Declined"))
                            ' Every declined record is logged; any record on or after the
                            ' presentation marks the cycle declined, which skips the other agency
                            ' and FAST checks.
                            For Each Record As DataRow In ScreenDeclined
                                Dim recordDate As Date = CDate(Record.Item("StartDate")).Date
                                Dim outcomeText As String = ""
                                If recordDate >= treatcycle Then
                                    outcomeText = "Match, skip rest of audit"
                                    Pcycle.ScreeningDeclined = True
                                    myCriteria.passed = True
                                Else
                                    outcomeText = "Omitted: Not on date of enhanced service"
                                End If
                                myCriteria.addEvent(Record.Item("ReadCode"), recordDate, "", Record.Item("Source"), outcomeText)
                            Next
                            'Debug library event ALC08
                            If Not Pcycle.ScreeningDeclined Then
                                myCriteria = patientDebug.newCriteria("Presentation " & (ABIUser + 1).ToString & " - Screening: Positive screening by other agency", readcodes.GetWhere("Other"))
                                ' Each match on or after the presentation overwrites FASTdate, so
                                ' when there are several the latest one is kept.
                                For Each Record As DataRow In OtherFASTs
                                    Dim recordDate As Date = CDate(Record.Item("StartDate")).Date
                                    Dim outcomeText As String = ""
                                    If recordDate >= treatcycle Then
                                        outcomeText = "Match"
                                        Pcycle.ScreeningByOther = True
                                        Pcycle.FASTdate = recordDate
                                        myCriteria.passed = True
                                    Else
                                        outcomeText = "Omitted: Not on date of enhanced service"
                                    End If
                                    myCriteria.addEvent(Record.Item("ReadCode"), recordDate, "", Record.Item("Source"), outcomeText)
                                Next
                            End If
                            'Debug library event ALC10
                            If (Pcycle.ScreeningByOther = False And Pcycle.ScreeningDeclined = False) Then
                                myCriteria = patientDebug.newCriteria("Presentation " & (ABIUser + 1).ToString & " - Screening: FAST questionnaire", readcodes.GetWhere("FAST"))
                                ' Every FAST record is logged, and each one inside the window
                                ' overwrites the score and FASTdate, so the last one in the window
                                ' decides. Records outside the window are labelled by whether they
                                ' fall before the presentation or after the window, and the
                                ' wording of the latter depends on ESDateOnForFY.
                                For Each record As DataRow In FAST
                                    Dim recordDate As Date = CDate(record.Item("StartDate")).Date
                                    Dim outcomeText As String = ""
                                    If recordDate >= treatcycle And recordDate <= CycleEnd Then
                                        Dim FastVal As String = record.Item("Value")
                                        If FastVal.Contains("Score: 0 - 2") Then
                                            Pcycle.FASTscore = 0
                                            outcomeText = "Pass: Score 0 - 2 Negative - Brief Intervention not indicated"
                                        ElseIf FastVal.Contains("Score 3 - 7") Then
                                            Pcycle.FASTscore = 3
                                            outcomeText = "Pass: Score 3 - 7 Positive - Brief Intervention indicated"
                                        ElseIf FastVal.Contains("Score: > 7") Then
                                            Pcycle.FASTscore = 8
                                            outcomeText = "Pass: Score > 7 Positive - Brief Intervention indicated"
                                        Else
                                            Pcycle.FASTscore = GetScore(FastVal)
                                            If Pcycle.FASTscore >= 0 Then
                                                If Pcycle.FASTscore <= 2 Then
                                                    outcomeText = "Pass: Score " & Pcycle.FASTscore & " Brief Intervention not indicated or no FAST score."
                                                Else
                                                    outcomeText = "Pass: Score " & Pcycle.FASTscore & " Positive - Brief Intervention indicated"
                                                End If
                                            Else
                                                outcomeText = "Pass: Score unknown"
                                            End If
                                        End If
                                        Pcycle.FASTdate = recordDate
                                        myCriteria.passed = True
                                        Pcycle.FASTCompleted = True
                                    Else
                                        If recordDate < treatcycle Then
                                            outcomeText = "Omitted: recorded before date of enhanced service"
                                        ElseIf ESDateOnForFY = Nothing Then
                                            outcomeText = "Omitted: recorded after next presentation"
                                        Else
                                            outcomeText = "Omitted: recorded after commencing alcohol users enhanced service"
                                        End If
                                    End If
                                    myCriteria.addEvent(record.Item("Readcode"), recordDate, record.Item("Value"), record.Item("Source"), outcomeText)
                                Next
                            End If
                            ' BI records are traced only when BI is indicated after completed or
                            ' other agency screening; a BI record alone does not open this
                            ' criterion.
                            If Pcycle.BIIndicated And (Pcycle.ScreeningComplete Or Pcycle.ScreeningByOther) Then
                                myCriteria = patientDebug.newCriteria("Presentation " & (ABIUser + 1).ToString & " - Brief intervention", readcodes.GetWhere("BI"))
                                Dim BiCMPDate As Date = Nothing
                                Dim BiCMPcode As Integer = -1
                                Dim BiCMPReadcode As String = ""
                                For Each record As DataRow In BI
                                    Dim oReadcode As String = record.Item("ReadCode")
                                    Dim recordDate As Date = CDate(record.Item("StartDate")).Date
                                    Dim flag As Integer = readcodes.GetFlag(oReadcode)
                                    Dim outcomeText As String = ""
                                    ' The first record inside the window sets the match date.
                                    ' Later in-window records with a higher flag replace the code
                                    ' but keep that date; e.g. provided followed later by declined
                                    ' leaves declined.
                                    If BiCMPDate = Nothing Then
                                        If recordDate >= Pcycle.FASTdate And recordDate <= CycleEnd Then
                                            outcomeText = "Match: " & readcodes.GetDescription(oReadcode)
                                            BiCMPDate = recordDate
                                            BiCMPcode = flag
                                            BiCMPReadcode = record.Item("ReadCode")
                                            myCriteria.passed = True
                                        Else
                                            If recordDate < Pcycle.FASTdate Then
                                                outcomeText = "Omitted: Before screening date"
                                            ElseIf recordDate > CycleEnd Then
                                                If ESDateOnForFY = Nothing Then
                                                    outcomeText = "Omitted: After next presentation"
                                                Else
                                                    outcomeText = "Omitted: After commencing alcohol users enhanced service"
                                                End If
                                            End If
                                        End If
                                    Else
                                        If recordDate >= Pcycle.FASTdate And recordDate <= CycleEnd Then
                                            If flag > BiCMPcode Then
                                                outcomeText = "Match: " & readcodes.GetDescription(oReadcode) & " - replaces previous result"
                                                BiCMPcode = flag
                                                BiCMPReadcode = record.Item("ReadCode")
                                            Else
                                                outcomeText = "Additional: " & readcodes.GetDescription(oReadcode) & " - ignored"
                                            End If
                                        Else
                                            If recordDate < Pcycle.FASTdate Then
                                                outcomeText = "Before Screening date"
                                            ElseIf recordDate > CycleEnd Then
                                                If ESDateOnForFY = Nothing Then
                                                    outcomeText = "Omitted: After next presentation"
                                                Else
                                                    outcomeText = "Omitted: After commencing alcohol users enhanced service"
                                                End If
                                            End If
                                        End If
                                    End If
                                    myCriteria.addEvent(record.Item("ReadCode"), recordDate, "", record.Item("Source"), outcomeText)
                                Next
                            End If
                        End If
                        LastBiCycle = treatcycle
                    End If
                Next
                ' fillTable runs after each audit row of the patient, always with the same patient
                ' key.
                BIDebug.fillTable(patientKey, debugTable, False)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the tab tree from the stored nodes and runs again from each radio button handler.
    ''' The exclusions group is added after the patient groups, and the error groups only when
    ''' errorMenu is checked.
    ''' </summary>
    Public Sub createNodes()
        If auditState Then
            If radioBtnByPass.Checked Then
                GroupBySatus()
            End If
            If radioBtnFullList.Checked Then
                GroupByAtoZ()
            End If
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
    ''' <summary>
    ''' Sorts each included, enabled row by its stored maxima. Screening status 1 goes to the first
    ''' group, otherwise BI status 1 goes to the second, and everything else goes to the complete
    ''' group; e.g. screening 2 with BI 1 lands in the second group, and screening 1 with BI 2 in
    ''' the first. Empty groups are not added.
    ''' </summary>
    Private Sub GroupBySatus()
        Tab.clearTree()
        Dim ScreeningNotRecorded As New TreeNode("Screening Incomplete")
        ScreeningNotRecorded.Tag = TreeInfo.ToolTipOnly( _
                            "To complete screening a patient requires Daily and Weekly alcohol consumption" & vbNewLine & _
                            "to be recorded and a FAST Questionnaire to be completed." & vbNewLine & vbNewLine & _
                            "Patients must complete screening before being provided a brief intervention", "Screening Incomplete")
        Dim ScreeningRecordedBiNotRecorded As New TreeNode("Screening Complete - BI Incomplete")
        ScreeningRecordedBiNotRecorded.Tag = TreeInfo.ToolTipOnly( _
                                        "These patients have completed screening or were screened positive by another agency and either..." & vbNewLine & _
                                        "Have not yet received or declined a brief intervention" & vbNewLine & _
                                        "Have not had their FAST score recorded", "")
        Dim IncludedPatients As New TreeNode("Screening and Brief Intervention Complete")
        IncludedPatients.Tag = TreeInfo.ToolTipOnly( _
                                    "These patients have either completed screening in the practice, declined screening or were screened positive by another agency" & vbNewLine & _
                                    "and were either declined, did not require, or were provided with a brief intervention by the practice or another agency.", "Screening and Brief Intervention Complete")
        ' Rows that threw (Enabled False) or had no cycle (Included False) are left out; the sort
        ' gives surname, forename, date of birth order within each group.
        Dim Criteria() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        For Each user As DataRow In Criteria
            Dim patient As TreeNode = nodes.getNode(user.Item("NodeID"))
            Dim screeningscore As Integer = user.Item("ScreeningScore")
            Dim BiScore As Integer = user.Item("BIScore")
            If screeningscore = 1 Then
                ScreeningNotRecorded.Nodes.Add(patient)
            ElseIf BiScore = 1 Then
                ScreeningRecordedBiNotRecorded.Nodes.Add(patient)
            Else
                IncludedPatients.Nodes.Add(patient)
            End If
            patient.Collapse()
        Next
        If ScreeningNotRecorded.Nodes.Count > 0 Then Tab.addNode(ScreeningNotRecorded)
        If ScreeningRecordedBiNotRecorded.Nodes.Count > 0 Then Tab.addNode(ScreeningRecordedBiNotRecorded)
        If IncludedPatients.Nodes.Count > 0 Then Tab.addNode(IncludedPatients)
    End Sub
    ''' <summary>
    ''' Lists every included, enabled patient under one expanded node in surname, forename and date
    ''' of birth order, whatever its status.
    ''' </summary>
    Private Sub GroupByAtoZ()
        Tab.clearTree()
        Dim FullList As New TreeNode("Complete List")
        Dim Criteria() As DataRow = AuditTable.Select("Included = True and Enabled = True", "Surname, Forename, DateOfBirth")
        For Each user As DataRow In Criteria
            Dim patient As TreeNode = nodes.getNode(user.Item("NodeID"))
            FullList.Nodes.Add(patient)
            patient.Collapse()
        Next
        FullList.Expand()
        Tab.addNode(FullList)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button losing the check and for the one gaining it; the
    ''' Checked test lets only the gaining one rebuild, so one switch rebuilds the tree once.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' Empties AuditTable and refills it with one row per trigger record from the Triggers table,
    ''' ordered by surname, forename, date of birth and start date, copying the patient and
    ''' encounter fields that DoAudit and the reports read. Trigger rows dated before a fixed early
    ''' date are skipped silently. Rows after AuditEnd, and rows the table rejects on Add, go to
    ''' TriggerErrors instead.
    ''' </summary>
    Private Sub FillBIPatients(ByVal RCDataSet As DataSet, ByVal worker As System.ComponentModel.BackgroundWorker)
        Dim Percent As Decimal = 0
        Dim Progress As Decimal = 0
        AuditTable.Clear()
        Dim Triggers() As DataRow = RCDataSet.Tables("Triggers").Select(readcodes.GetTriggerWhere, "Surname ASC, Forename ASC, DateOfBirth ASC, StartDate ASC")
        If Triggers.Length > 0 Then
            ' Inside the Length > 0 check, so the division is never by zero; e.g. 200 triggers
            ' advance progress by 0.5 per row.
            Percent = 100 / Triggers.Length
            Progress = 0
            SetStatusText("Filling table: " & AuditTable.TableName)
            For rc As Integer = 0 To Triggers.GetUpperBound(0)
                Dim LookupDate As Date = Triggers(rc).Item("StartDate")
                Dim treatsearch As Date = LookupDate.Date
                If treatsearch >= #1/1/2009# Then
                    Dim triggerRow As DataRow = AuditTable.NewRow
                    triggerRow.Item("PatientKey") = Triggers(rc).Item("PatientKey")
                    triggerRow.Item("CHINumber") = Triggers(rc).Item("CHINumber")
                    triggerRow.Item("Surname") = Triggers(rc).Item("Surname")
                    triggerRow.Item("Forename") = Triggers(rc).Item("Forename")
                    triggerRow.Item("DateOfBirth") = Triggers(rc).Item("DateOfBirth")
                    triggerRow.Item("SeenByClinicianCode") = Triggers(rc).Item("SeenByClinicianCode")
                    triggerRow.Item("ReadCode") = Triggers(rc).Item("ReadCode")
                    triggerRow.Item("EncounterKey") = Triggers(rc).Item("EncounterKey")
                    triggerRow.Item("StartDate") = Triggers(rc).Item("StartDate")
                    triggerRow.Item("DateRecorded") = Triggers(rc).Item("DateRecorded")
                    triggerRow.Item("Extension") = Triggers(rc).Item("Extension")
                    triggerRow.Item("Sex") = Triggers(rc).Item("Sex")
                    triggerRow.Item("RegisteredClinicianCode") = Triggers(rc).Item("RegisteredClinicianCode")
                    ' A failed clinician lookup is ignored, and SeenByName keeps the new row's
                    ' default value.
                    Try
                        triggerRow.Item("SeenByName") = SVToolMain.getClinician(RCDataSet, Triggers(rc).Item("SeenByClinicianCode"))
                    Catch ex As Exception
                    End Try
                    If treatsearch <= AuditEnd Then
                        Try
                            ' Rows.Add throws when the row breaks a constraint of the cloned
                            ' schema; the catch reports that as a duplicate entry for the patient
                            ' and read code.
                            AuditTable.Rows.Add(triggerRow)
                        Catch ex As Exception
                            If Not TriggerErrors Is Nothing Then TriggerErrors.Nodes.Add("Duplicate Entry for Patient: " & triggerRow.Item("Surname") & ", " & triggerRow.Item("Forename") & ", DOB: " & Format(triggerRow.Item("DateOfBirth"), "dd/MM/yyyy") & "; Readcode: " & triggerRow.Item("Readcode") & "(" & Format(triggerRow.Item("StartDate"), "dd/MM/yyyy") & ")")
                        End Try
                    Else
                        If Not TriggerErrors Is Nothing Then
                            Dim err As New TreeNode
                            err.Text = "ReadCode dated after date recorded: " & triggerRow.Item("Surname") & ", " & triggerRow.Item("Forename") & ", DOB: " & Format(triggerRow.Item("DateOfBirth"), "dd/MM/yyyy")
                            err.ToolTipText = "Date: " & Format(triggerRow.Item("StartDate"), "dd/MM/yyyy") & vbNewLine & "Date Recorded: " & Format(triggerRow.Item("DateRecorded"), "dd/MM/yyyy") & vbNewLine & _
                            "Readcode: " & triggerRow.Item("Readcode")
                            TriggerErrors.Nodes.Add(err)
                        End If
                    End If
                End If
                Progress += Percent
                worker.ReportProgress(Progress)
            Next
            worker.ReportProgress(100)
            SetStatusText("Filling table: " & AuditTable.TableName & " (complete)")
        End If
    End Sub

    ''' <summary>
    ''' A wholly numeric string is converted directly. Otherwise the first run of digits is taken
    ''' and any later digits are ignored; e.g. "score 12 of 16" gives 12, "Score: 4" gives 4, and
    ''' text with no digits gives -1.
    ''' </summary>
    Protected Function GetScore(ByVal Extension As String) As Integer
        If IsNumeric(Extension) Then Return Extension
        Dim strNumber As String = ""
        Dim bolStarted As Boolean = False
        For Each temp As Char In Extension
            If IsNumeric(temp) Then
                strNumber += temp
                bolStarted = True
            Else
                ' Stops at the first non-digit after a run of digits has started, so only that
                ' first run is kept.
                If bolStarted Then Exit For
            End If
        Next
        If strNumber = "" Then
            Return -1
        Else
            Return strNumber
        End If
    End Function
    ''' <summary>
    ''' Adds the two error groups to the tab, or removes them, once the audit has run; a group with
    ''' no nodes is neither added nor removed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If auditState = True Then
            If state = True Then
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
    ''' Binds AuditTable, with the columns DoAudit wrote, to the payment report, and passes the two
    ''' payment amounts, the practice details and the audit period as parameters whose names must
    ''' match those defined in the report.
    ''' </summary>
    Private Sub PaymentReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPayment.Click, BtnPayment.Click
        Dim ReportOutput As New Reports
        ReportOutput.Text = "EScro SV - Alcohol Brief Interventions Payment Report"
        Dim Report As New hi_AlcoholBI_Payment
        ReportOutput.CrystalReportViewer1.ReportSource = Report
        Report.SetDataSource(AuditTable)
        Report.ParameterFields("PaymentScreening").CurrentValues.AddValue(PaymentScreening)
        Report.ParameterFields("PaymentBI").CurrentValues.AddValue(PaymentBI)
        Report.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        Report.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        Report.ParameterFields("AuditStart").CurrentValues.AddValue(SVToolMain.AuditStart)
        Report.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        ReportOutput.Show()
    End Sub
    ''' <summary>
    ''' The awaiting BI report reads AuditTable, including the AwaitingBI and LastScreen columns
    ''' that DoAudit sets from each patient's last cycle.
    ''' </summary>
    Private Sub AwaitingBIReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAwaitingBI.Click, BtnAwaitingBI.Click
        Dim ReportOutput As New Reports
        ReportOutput.Text = "EScro SV - Patients Awaiting Brief Interventions"

        Dim Report As New hi_AlcoholBI_AwaitingBI
        ReportOutput.CrystalReportViewer1.ReportSource = Report
        Report.SetDataSource(AuditTable)
        Report.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        Report.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        Report.ParameterFields("AuditStart").CurrentValues.AddValue(SVToolMain.AuditStart)
        Report.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        ReportOutput.Show()
    End Sub

    Private Sub ReportFails(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFails.Click, BtnFails.Click
        If HasFails Then
            ' The filter limits the shared Fails table to entries whose Service equals
            ' ServiceName, the same name DoAudit passes to addToFails.
            SVToolMain.ShowFailsReport("EScro SV - Alcohol Brief Interventions Fails report", True, MainDataSet, "{Fails.Service} = '" & ServiceName & "'")

        Else
            MessageBox.Show("There are no Alcohol Brief Interventions fails to report on.")
        End If
    End Sub
End Class
