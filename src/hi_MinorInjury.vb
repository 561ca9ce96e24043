' Audits Minor Injury attendances. The constructor registers a trigger read code plus diagnosis
' and referral read codes, each with a numeric group flag. DoAudit then walks every trigger row
' that FillPatients loads into AuditTable, and an attendance passes when a listed diagnosis or
' referral code sits on the same date in that patient's ReadCodes rows. Each audited row gets a
' tree node stored in the shared ServiceNodes registry, and the row keeps that node's ID plus its
' month, injury type, injury name and pass flag. createNodes, the radio buttons and ToggleErrors
' only redraw the tab from that state once AuditState is set, so DoAudit must run first. Passed
' and failed attendances both count toward the injury total and income sent to the summary and
' financial output.
Option Explicit On
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data
Imports EScroSVNew.SVToolMain
Imports EScroSVNew.SVToolMain.ServiceControls
Imports EScroSVNew.TreeInfo
Imports EScroSVNew.datatableExtentions
Imports EScroSVNew.stringExtensions
Imports System.Collections.Generic
Imports EScroSVNew

Public Class hi_MinorInjury
    ''' <summary>
    ''' Passed to FillPatients as its error collection. It is shown on the tab by createNodes and
    ''' ToggleErrors only when it holds child nodes.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Receives one node for each AuditTable row whose processing threw in DoAudit, labelled with
    ''' whichever identity fields could be read.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    'Variables
    Private Const ServiceName As String = "Minor Injury"
    Private Const ServiceCode As String = "3732"
    ''' <summary>
    ''' Built in the constructor. Its trigger selects the audited rows, and its diagnosis and
    ''' referral entries decide pass or fail.
    ''' </summary>
    Protected ReadCodes As New readCodeList
    Private output As New outputDisplay
    ''' <summary>
    ''' Passed and Failed drive Claims, Fails, the injury count and the income. Referrals is bumped
    ''' once per matched referral code, not once per patient.
    ''' </summary>
    Protected counts As New CountObject("Passed", "Failed", "Referrals")
    ''' <summary>
    ''' Registry of patient nodes. DoAudit stores each node here and keeps the returned ID in the
    ''' row's NodeID column, and both grouping views fetch the nodes back by that ID.
    ''' </summary>
    Private nodes As New EScroSVNew.ServiceNodes
    ''' <summary>
    ''' Stays False until DoAudit finishes, and while it is False createNodes and ToggleErrors do
    ''' nothing.
    ''' </summary>
    Private AuditState As Boolean
    Private Tab As ServiceTab
    Private Const PaymentNorth As Decimal = 0
    Private Const PaymentOther As Decimal = 0
    Private Const Payment As Decimal = 53.28D

    'Datasets
    Protected MainDataSet As DataSet
    ''' <summary>
    ''' Schema-only copy of the table given to the constructor. DoAudit writes Month, InjuryType,
    ''' InjuryName, Pass, NodeID and Enabled into its rows, so that schema must contain those
    ''' columns or the row ends up in the Catch block.
    ''' </summary>
    Protected AuditTable As DataTable

    ' menu items
    Private errorMenu As ToolStripMenuItem

    'Group by month
    Private WithEvents btnList As New Button
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByMonth As New RadioButton

    'Debug
    Private minorInjuryDebug As New ServiceDebug("MinorInjury")

    ' Menu items for report options
    Private WithEvents menuList As New ToolStripMenuItem("Patient List")
    ''' <summary>
    ''' The service entry placed on the reports menu, holding Patient List as its single drop-down
    ''' item.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuList)

    ''' <summary>
    ''' Turns False only when DoAudit finds at least one trigger row.
    ''' </summary>
    Private a_noPatients As Boolean = True

    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    ''' <summary>
    ''' menuReports is a single shared item, so the Contains check stops repeated calls from adding
    ''' it twice.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)

        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If

    End Sub

    ' Constructor for the class
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        MainDataSet = source
        ' Clone copies the columns and constraints but no rows, so the audit's writes never touch
        ' the table that was passed in.
        AuditTable = destTable.Clone

        ' Create a new tab
        Tab = New ServiceTab(ServiceName, treeImages)

        ' Set the menus
        errorMenu = errors

        ' initialise input / output classes
        ReadCodes.Clear()
        ReadCodes.AddTrigger("9kB0.")           'Minor injury 
        ' The third argument is the group flag that DoAudit maps to the InjuryType text; for
        ' example, flag 10 becomes "Trauma Head, Limbs or Feet". Some codes are listed under more
        ' than one group, such as S8... under 1 and 6, so the group reported for them rests on
        ' readCodeList.
        ReadCodes.Add("Diagnosis", "Open wound head/neck/trunk", 1, "S8z..")
        ReadCodes.Add("Diagnosis", "Open wound of lower limb ", 1, "SAz..")
        ReadCodes.Add("Diagnosis", "Laceration - leg", 1, "SA...")
        ReadCodes.Add("Diagnosis", "Laceration - not otherwise specified", 1, "S8z..")
        ReadCodes.Add("Diagnosis", "Cleaning of skin wound ", 1, "7G2D5")
        ReadCodes.Add("Diagnosis", "Laceration of head/neck/trunk", 1, "S8...")
        ReadCodes.Add("Diagnosis", "Adhesive skin closure", 1, "81Hy.")
        ReadCodes.Add("Diagnosis", "Laceration of arm", 1, "S9...")
        ReadCodes.Add("Diagnosis", "Contusion, Cheek", 2, "SE01.")
        ReadCodes.Add("Diagnosis", "Contusion, Ear", 2, "SE05.")
        ReadCodes.Add("Diagnosis", "Contusion, Buttock", 2, "SE231")
        ReadCodes.Add("Diagnosis", "Contusion, Back", 2, "SE23z")
        ReadCodes.Add("Diagnosis", "Contusion, Site", 2, "SE4z.")
        ReadCodes.Add("Diagnosis", "Contusion, with intact skin", 2, "SE...")
        ReadCodes.Add("Diagnosis", "Contusion, Arm ", 2, "SE3..")
        ReadCodes.Add("Diagnosis", "Contusion, Breast", 2, "SE20.")
        ReadCodes.Add("Diagnosis", "Contusion, Leg", 2, "SE4..")
        ReadCodes.Add("Diagnosis", "Contusion, chest wall", 2, "SE21.")
        ReadCodes.Add("Diagnosis", "Cls trmtc sublux digit, unsp", 3, "S4420")
        ReadCodes.Add("Diagnosis", "Closed reduction dislocation of finger", 3, "7K6G6")
        ReadCodes.Add("Diagnosis", "Closed reduction dislocation of thumb", 3, "7K6G7")
        ReadCodes.Add("Diagnosis", "Opn Traumatic dislocation of finger", 3, "S441z")
        ReadCodes.Add("Diagnosis", "Other injury", 4, "SK1z.")
        ReadCodes.Add("Diagnosis", "Suture skin of other site", 5, "7G21z")
        ReadCodes.Add("Diagnosis", "Suture skin head or neck", 5, "7G20z")
        ReadCodes.Add("Diagnosis", "Removal of suture skin", 5, "7G223")
        ReadCodes.Add("Diagnosis", "Cleaning of skin wound", 5, "7G2D5")
        ReadCodes.Add("Diagnosis", "Head injury advice given", 6, "8CAP.")
        ReadCodes.Add("Diagnosis", "Head injury", 6, "S646.")
        ReadCodes.Add("Diagnosis", "Minor head injury", 6, "S6401")
        ReadCodes.Add("Diagnosis", "Concussion", 6, "S60..")
        ReadCodes.Add("Diagnosis", "Laceration of head/neck/trunk", 6, "S8...")
        ReadCodes.Add("Diagnosis", "Superficial injury eye+adnexa", 7, "SD8..")
        ReadCodes.Add("Diagnosis", "Burn - unspecified", 8, "SH9..")
        ReadCodes.Add("Diagnosis", "Partial thickness burn", 8, "SH92.")
        ReadCodes.Add("Diagnosis", "Dressing of burn", 8, "81H2.")
        ReadCodes.Add("Diagnosis", "Foreign body in ear", 9, "SG1z.")
        ReadCodes.Add("Diagnosis", "Foreign body in pharynx/larynx", 9, "SG3z.")
        ReadCodes.Add("Diagnosis", "Foreign body in nose", 9, "SG2z.")
        ReadCodes.Add("Diagnosis", "Foreign body on external eye", 9, "SG0z.")
        ReadCodes.Add("Diagnosis", "Foreign body in orifice", 9, "SGz..")
        ReadCodes.Add("Diagnosis", "O/E - foreign body in nose", 9, "2D32.")
        ReadCodes.Add("Diagnosis", "O/E - foreign body in ear", 9, "2D83.")
        ReadCodes.Add("Diagnosis", "Removal of foreign body from tongue", 9, "75221")
        ReadCodes.Add("Diagnosis", "Removal of foreign body from cavity of nose", 9, "74064")
        ReadCodes.Add("Diagnosis", "Removal of foreign body from organ", 9, "7M0Lz")
        ReadCodes.Add("Diagnosis", "Removal of foreign body from ext audit canal", 9, "73065")
        ReadCodes.Add("Diagnosis", "Removal of foreign body from skin", 9, "7G245")
        ReadCodes.Add("Diagnosis", "Removal of other foreign body from skin", 9, "7G24.")
        ReadCodes.Add("Diagnosis", "Epistaxis (nose bleed)", 10, "R047.")
        ReadCodes.Add("Diagnosis", "Crushing injury", 10, "SF...")
        ReadCodes.Add("Diagnosis", "sprains and strains NOS", 10, "S5z..")
        ReadCodes.Add("Diagnosis", "Ankle sprain", 10, "S550.")
        ReadCodes.Add("Diagnosis", "Elbow sprain ", 10, "S51y.")
        ReadCodes.Add("Diagnosis", "Sprain finger", 10, "S523.")
        ReadCodes.Add("Diagnosis", "Sprain knee/leg", 10, "S54..")
        ReadCodes.Add("Diagnosis", "Neck sprain", 10, "S570.")
        ReadCodes.Add("Diagnosis", "Sprain thumb", 10, "S522.")
        ReadCodes.Add("Diagnosis", "Sprain wrist ligament", 10, "S520.")
        ReadCodes.Add("Diagnosis", "Hand sprain", 10, "S521.")
        ReadCodes.Add("Diagnosis", "Wasp sting - without reaction", 10, "SD...")
        ReadCodes.Add("Diagnosis", "Closed fracture nose", 10, "S020.")
        ReadCodes.Add("Diagnosis", "Insect bites - non venomous", 10, "SD...")
        ReadCodes.Add("Diagnosis", "Foot sprain", 10, "S551.")
        ReadCodes.Add("Diagnosis", "Bandaging", 11, "8311.")
        ReadCodes.Add("Diagnosis", "Dressing of skin or wound", 11, "7G2E.")
        ReadCodes.Add("Diagnosis", "Dressing of burnt skin", 11, "7G2E1")
        ReadCodes.Add("Diagnosis", "Change of dressing", 11, "81H5.")
        ReadCodes.Add("Diagnosis", "Fracture of Upper Limb", 12, "S2...")
        ReadCodes.Add("Diagnosis", "Fracture of Lower Limb", 12, "S3...")
        ReadCodes.Add("Diagnosis", "Fracture NOS", 12, "S3z..")
        ReadCodes.Add("Diagnosis", "Removal of Foreign body from cornea", 13, "7247z")
        ReadCodes.Add("Diagnosis", "Removal of Foreign body from conjunctiva", 13, "72432")
        ReadCodes.Add("Diagnosis", "FB on external eye", 13, "SG0z.")


        'New Read codes
        ReadCodes.Add("Referral", "Refer to A. & E. department", 1, "8HC1.")
        ' DoAudit never reads referral flags. Any referral code passes the attendance without
        ' setting InjuryType.
        ReadCodes.Add("Referral", "Orthopaedic referral", 2, "8H54.")
        ReadCodes.Add("Referral", "Ophthalmological referral", 3, "8H52.")
        ReadCodes.Add("Referral", "Referral to surgeon", 4, "8H5..")
        ReadCodes.Add("Referral", "Refer for X-Ray", 5, "8HQ1.")

        ' Both this tab button and the Patient List menu item run ReportPayment. The radio buttons
        ' choose which grouping createNodes draws, starting with the full list.
        btnList.Text = "Patient List"
        Tab.AddReportButtons(btnList)
        radioBtnFullList.Text = "Full A-Z List"
        radioBtnByMonth.Text = "By Month"
        radioBtnFullList.Checked = True
        Tab.AddGroupButtons(radioBtnFullList, radioBtnByMonth)

    End Sub

    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    ''' <summary>
    ''' Number of attendances counted as passed by DoAudit.
    ''' </summary>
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

    Public Sub renderOutput()
        output.render(Tab)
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

    ''' <summary>
    ''' Adds or removes the two error groups on the tab without rebuilding the patient tree, and
    ''' does nothing before an audit. A group with no children is neither added nor removed.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)

        If AuditState = True Then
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
    ''' Runs the full audit on the background worker. It loads the trigger rows, checks each one
    ''' against same-day read codes, and builds nodes, counts and row columns. It then writes the
    ''' summary and financial figures and returns the passed count.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As BackgroundWorker) As Integer

        ' Declare local variables
        Dim InjuryName As String
        Dim forename, surname As String
        Dim CHINumber As String
        Dim DateOfBirth As DateTime
        Dim Datetimevar, ServiceDate As Date
        Dim PatientKey As String
        Dim ReadCode, SeenByClinicianCode As String
        Dim node As TreeNode
        Dim info As TreeInfo
        Dim injuryCount As Integer
        Dim income As Decimal
        Dim Start As DateTime = Now()

        ' Retrieve service controls for payment
        Dim annualBudget As Decimal = getBudget("MinorInjury")

        ' fill datatables relevent to audit


        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors, "", True)

        Dim progressIncrement As Decimal

        ' With no trigger rows, progress is reset to 0 and only the financial entry is written,
        ' with zero injuries and zero income.
        If AuditTable.Rows.Count > 0 Then

            ' Each row gets an equal share of 100; with 4 rows each adds 25. ReportProgress takes
            ' an Integer, so with 3 rows the Decimal totals 33.33, 66.67 and 100 are sent as 33,
            ' 67 and 100.
            progressIncrement = 100 / AuditTable.Rows.Count

            Dim progress As Decimal = 0
            a_noPatients = False

            For Each surv As DataRow In AuditTable.Rows
                Try
                    ' A null surname, forename, date of birth, start date, read code, patient key
                    ' or clinician code throws in these assignments and sends the row to the Catch
                    ' block. Only CHINumber is tested for null, and it becomes empty.
                    surname = StrConv(CStr(surv("Surname")), VbStrConv.ProperCase)
                    forename = StrConv(CStr(surv("Forename")), VbStrConv.ProperCase)
                    DateOfBirth = surv("DateOfBirth")
                    CHINumber = ""
                    If Not IsDBNull(surv("CHINumber")) Then
                        CHINumber = surv("CHINumber")
                    End If
                    ' Only the date part of StartDate is kept as the service date. It is used for
                    ' the node text, the month name and the same-day read code search.
                    Datetimevar = CDate(surv("StartDate"))
                    ServiceDate = Datetimevar.Date
                    ReadCode = surv("Readcode")
                    PatientKey = surv("PatientKey")
                    SeenByClinicianCode = surv("SeenByClinicianCode")

                    SetStatusText("Minor Injury: Auditing " & surname & ", " & forename)

                    ' Create a new node
                    node = New TreeNode

                    ' Create a new treeinfo object
                    info = New TreeInfo(surname, forename, DateOfBirth, CHINumber, PatientKey, ServiceName)

                    ' Set each node to contain a treeinfo object in its tag
                    node.Tag = info
                    info.IsMainNode = True
                    info.AllowDebug = True
                    info.AllowForceClaim = False
                    info.ToolTipTitle = surname & ", " & forename
                    node.Text = info.NodeText(ServiceDate, "")

                    node.ForeColor = Color.BlueViolet

                    ' work out month
                    If ServiceDate.Month = 1 Then
                        ' Exactly one of these twelve tests matches, so Month always gets the
                        ' English month name that GroupbyMonth reads back; a service date of 14/03
                        ' gives March.
                        surv!Month = "January"
                    End If
                    If ServiceDate.Month = 2 Then
                        surv!Month = "February"
                    End If
                    If ServiceDate.Month = 3 Then
                        surv!Month = "March"
                    End If
                    If ServiceDate.Month = 4 Then
                        surv!Month = "April"
                    End If
                    If ServiceDate.Month = 5 Then
                        surv!Month = "May"
                    End If
                    If ServiceDate.Month = 6 Then
                        surv!Month = "June"
                    End If
                    If ServiceDate.Month = 7 Then
                        surv!Month = "July"
                    End If
                    If ServiceDate.Month = 8 Then
                        surv!Month = "August"
                    End If
                    If ServiceDate.Month = 9 Then
                        surv!Month = "September"
                    End If
                    If ServiceDate.Month = 10 Then
                        surv!Month = "October"
                    End If
                    If ServiceDate.Month = 11 Then
                        surv!Month = "November"
                    End If
                    If ServiceDate.Month = 12 Then
                        surv!Month = "December"
                    End If

                    ' create temporary table and select from main with current patientkey
                    Dim currentReadCodesTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Copies only this patient's ReadCodes rows into an empty clone, so the date
                    ' search below runs over that patient alone.
                    For Each row2 As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                        currentReadCodesTable.ImportRow(row2)
                    Next

                    InjuryName = ""
                    ' Any ReadCodes row whose StartDate falls on the service date matches,
                    ' whatever its time of day.
                    Dim Injuries = currentReadCodesTable.Select("StartDate >= '" & ServiceDate & "' AND StartDate < '" & ServiceDate.AddDays(1) & "'", "")
                    ' For a service date of 5 March, this counts rows from midnight on 5 March up
                    ' to, but not including, midnight on 6 March.
                    Dim totalInjuries = Injuries.Length
                    ' Set by any listed diagnosis that has a description or by any referral, and
                    ' it alone decides pass or fail.
                    Dim PassedES As Boolean = False

                    If totalInjuries > 0 Then

                        ' Loop through each of the problem read codes recorded on the service date
                        InjuryName = ""
                        For Each row As DataRow In Injuries
                            Dim readCodeValue As String = row("ReadCode")
                            ' Codes not matched as diagnosis or referral fall to Case Else and
                            ' leave the pass state and row columns unchanged.
                            Dim Criteria As String = ReadCodes.GetCriteriaName(readCodeValue)
                            Dim StartDate As Date = row("StartDate")
                            Dim ProblemDate As Date = StartDate.Date

                            ' InjuryName is overwritten for every row on the date, and Case Else
                            ' blanks it. surv!InjuryName keeps the last diagnosis or referral
                            ' name, and that is the name exported for a passed attendance.
                            InjuryName = ReadCodes.GetDescription(readCodeValue)

                            Select Case Criteria

                                Case "diagnosis"

                                    If InjuryName <> "" Then
                                        ' Every matching diagnosis row overwrites InjuryType, so
                                        ' with two diagnoses on the date the later row in Select
                                        ' order wins. A flag outside 1 to 13 leaves the column as
                                        ' it was.
                                        Select Case ReadCodes.GetFlag(readCodeValue)
                                            Case 1
                                                surv!InjuryType = "Lacerations"
                                            Case 2
                                                surv!InjuryType = "Bruises"
                                            Case 3
                                                surv!InjuryType = "Minor Dislocations"
                                            Case 4
                                                surv!InjuryType = "Non Simple Domestic First Aid"
                                            Case 5
                                                surv!InjuryType = "Suturing"
                                            Case 6
                                                surv!InjuryType = "Head Injury"
                                            Case 7
                                                surv!InjuryType = "Eye Injury"
                                            Case 8
                                                surv!InjuryType = "Burns"
                                            Case 9
                                                surv!InjuryType = "Foreign Bodies"
                                            Case 10
                                                surv!InjuryType = "Trauma Head, Limbs or Feet"
                                            Case 11
                                                surv!InjuryType = "Dressings"
                                            Case 12
                                                surv!InjuryType = "Fractures"
                                            Case 13
                                                surv!InjuryType = "Non Penetrating Foreign Bodies"
                                        End Select
                                        surv!InjuryName = InjuryName
                                        addNode(node, TreeIcon.Diagnosis, ProblemDate.ToString("dd/MM/yyyy") & " - Diagnosis: " & InjuryName, "Read code: " & readCodeValue, "Diagnosis", Color.DarkGreen, Nothing)
                                        PassedES = True
                                    End If

                                Case "referral"

                                    ' Counted per referral row, so one attendance with two
                                    ' referral codes on the date adds 2.
                                    counts.Incriment("Referrals")
                                    surv!InjuryName = InjuryName
                                    addNode(node, TreeIcon.Diagnosis, ProblemDate.ToString("dd/MM/yyyy") & " - Referral: " & InjuryName, "Read code: " & readCodeValue, "Diagnosis", Color.DarkGreen, Nothing)
                                    PassedES = True

                                Case Else

                                    InjuryName = ""

                            End Select

                        Next

                    End If

                    ' If a diagnosis or referral was recorded then mark as complete
                    If PassedES = True Then

                        surv!Pass = True
                        counts.Incriment("passed")
                        ' Exported whether the attendance passed or failed.
                        If YearEndAudit Then
                            AddToExport(MainDataSet, surv, ServiceName & ": " & CStr(surv!InjuryName), "", ServiceDate, "0", 0, 0)
                        End If

                    Else

                        surv!Pass = False
                        counts.Incriment("failed")

                        If YearEndAudit Then
                            ' Every path that leaves InjuryName non-empty also sets PassedES, so
                            ' here it is always empty and the export text is the service name
                            ' followed by a colon. The row's InjuryName becomes "Injury unknown"
                            ' only after the export.
                            AddToExport(MainDataSet, surv, ServiceName & ": " & InjuryName, "", ServiceDate, "0", 0, 0)
                        End If

                        addNode(node, TreeIcon.Diagnosis, "Missing diagnosis or referral", "Not recorded on the same date as E.S. Completed", "Diagnosis / Referral", Color.Red, Nothing)
                        surv!InjuryType = "Not recorded"
                        surv!InjuryName = "Injury unknown"

                    End If

                    ' The grouping views later find this node again through the stored ID, so it
                    ' must be written before the row can be displayed.
                    surv("NodeID") = nodes.addNode(node)


                Catch ex As Exception
                    ' Each identity field falls back to a placeholder when null. The date of birth
                    ' is also checked with IsDate, so a bad value does not throw again inside the
                    ' handler.
                    Dim Surnames As String = "<invalid surname>"
                    Dim Forenames As String = "<invalid forename>"
                    Dim DateOfBirths As String = "<invalid date of birth>"
                    Dim CHINumbers As String = "<invalid CHI number>"
                    If Not IsDBNull(surv("Surname")) Then
                        Surnames = surv("Surname")
                    End If
                    If Not IsDBNull(surv("Forename")) Then
                        Forenames = surv("Forename")
                    End If
                    If Not IsDBNull(surv("DateOfBirth")) Then
                        If IsDate(surv("DateOfBirth")) Then
                            Datetimevar = surv("DateOfBirth")
                            DateOfBirths = Datetimevar.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(surv("CHINumber")) Then
                        CHINumbers = surv("CHINumber")
                    End If
                    Dim unhandledNode As New TreeNode
                    unhandledNode.Text = Surnames & "; " & Forenames & "; DOB: " & DateOfBirths & "; CHI: " & CHINumbers
                    unhandledNode.Tag = ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(unhandledNode)
                    ' Disabling the row keeps it out of both grouping views, which select only
                    ' rows where Enabled is True.
                    surv("Enabled") = False
                End Try

                ' Progress still advances for rows that threw, so the bar reaches its end whatever
                ' happened to individual rows.
                progress += progressIncrement
                worker.ReportProgress(progress)

            Next

            ' Update progressbar to 100%
            Console.WriteLine("Minor Injury patients audited in " & (Now() - Start).ToString)
            ' Forces the final report to 100, whatever the rounded per-row steps reached.
            worker.ReportProgress(100)
            SetStatusText("Minor Injury: Audit complete!")

            'set the number of injuries and the payment due
            injuryCount = counts.GetCount("passed") + counts.GetCount("failed")
            income = injuryCount * 53.28D

            output.AddSummary(ServiceName)
            output.AddSummary("Number of Minor Injuries during this financial year", injuryCount)
            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", annualBudget)
            ' With a zero annual budget the comparison against it is left out.
            If annualBudget <> 0 Then
                output.AddAnnualBudget(income, annualBudget)
            End If

        Else
            ' No patients found
            worker.ReportProgress(0)
            SetStatusText("Minor Injury: Audit skipped - no patients found")
        End If

        ' Runs even when no patients were found; injuryCount and income then keep their default
        ' of zero.
        AddToFinancial(MainDataSet, ServiceName, injuryCount, annualBudget, income)

        ' Set even when no patients were found, so the tab views and error toggling work after any
        ' completed run.
        AuditState = True

        Return counts.GetCount("passed")

    End Function

    ' Event handler - triggers on listpatients button of tab
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As EventArgs) Handles menuList.Click, btnList.Click

        ' Setup the report
        Dim DrillReport As New Reports
        ' Opens a new report window on each click, bound to AuditTable as it stands. Before
        ' DoAudit runs, that table has no rows.
        Dim MiReport As New hi_MinorInjuryPayment

        DrillReport.Text = "EScro SV - Minor Injury Patient List Report"
        DrillReport.CrystalReportViewer1.ReportSource = MiReport

        MiReport.SetDataSource(AuditTable)
        MiReport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        MiReport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        MiReport.ParameterFields("AuditStart").CurrentValues.AddValue(AuditStart)
        MiReport.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)

        DrillReport.Show()

    End Sub


    ''' <summary>
    ''' Rebuilds the A-Z view from enabled rows sorted by surname, forename and date of birth. It
    ''' reuses the nodes DoAudit stored, found through each row's NodeID.
    ''' </summary>
    Private Sub groupByFullList()

        ' Clear all nodes from the tab
        Tab.clearTree()

        ' create new tree
        Dim fullTree As New TreeNode
        Dim passed As Boolean
        Dim node As TreeNode

        ' Loop through datatable, create patient nodes and add to the full tree.
        For Each surv As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            passed = surv("Pass")
            node = nodes.getNode(surv("NodeID"))
            node.Collapse()
            If passed = True Then
                node.ImageIndex = 0
                node.SelectedImageIndex = 0
            Else
                node.ImageIndex = 0
                node.SelectedImageIndex = 0
            End If

            fullTree.Nodes.Add(node)
        Next
        ' The heading count comes from the passed and failed counts, not from the number of rows
        ' listed.
        fullTree.Text = "Complete List (" & (counts.GetCount("passed") + counts.GetCount("failed")).ToString & ")"
        fullTree.Expand()
        Tab.addNode(fullTree)

    End Sub


    ''' <summary>
    ''' Month groups are filled from each enabled row's Month value and added to the tree in
    ''' April-to-March order. Months with no patients are left out.
    ''' </summary>
    Private Sub GroupbyMonth()
        ' Create months tree

        Dim a_month As TreeNode
        Dim April As New TreeNode("April")
        Dim May As New TreeNode("May")
        Dim June As New TreeNode("June")
        Dim July As New TreeNode("July")
        Dim August As New TreeNode("August")
        Dim September As New TreeNode("September")
        Dim October As New TreeNode("October")
        Dim November As New TreeNode("November")
        Dim December As New TreeNode("December")
        Dim January As New TreeNode("January")
        Dim February As New TreeNode("February")
        Dim March As New TreeNode("March")
        Dim Unknown As New TreeNode("Unknown")
        Dim node As TreeNode

        For Each surv As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            node = nodes.getNode(surv("NodeID"))
            ' Rows without a Month value are skipped and appear in no month.
            If Not IsDBNull(surv("Month")) Then
                Select Case surv("Month")
                    Case "April"
                        a_month = April
                    Case "May"
                        a_month = May
                    Case "June"
                        a_month = June
                    Case "July"
                        a_month = July
                    Case "August"
                        a_month = August
                    Case "September"
                        a_month = September
                    Case "October"
                        a_month = October
                    Case "November"
                        a_month = November
                    Case "December"
                        a_month = December
                    Case "January"
                        a_month = January
                    Case "February"
                        a_month = February
                    Case "March"
                        a_month = March
                    Case Else
                End Select
                ' A patient node is placed only if it has child entries, so a node with none is
                ' not shown in this view.
                If node.Nodes.Count > 0 Then
                    a_month.Nodes.Add(node)
                End If
                a_month.Collapse()
            End If
        Next

        ' Create a new treenode to contain all months, and remove empty months
        Dim fullTree As New TreeNode("Months of Activity")

        If April.Nodes.Count > 0 Then
            fullTree.Nodes.Add(April)
        End If
        If May.Nodes.Count > 0 Then
            fullTree.Nodes.Add(May)
        End If
        If June.Nodes.Count > 0 Then
            fullTree.Nodes.Add(June)
        End If
        If July.Nodes.Count > 0 Then
            fullTree.Nodes.Add(July)
        End If
        If August.Nodes.Count > 0 Then
            fullTree.Nodes.Add(August)
        End If
        If September.Nodes.Count > 0 Then
            fullTree.Nodes.Add(September)
        End If
        If October.Nodes.Count > 0 Then
            fullTree.Nodes.Add(October)
        End If
        If November.Nodes.Count > 0 Then
            fullTree.Nodes.Add(November)
        End If
        If December.Nodes.Count > 0 Then
            fullTree.Nodes.Add(December)
        End If
        If January.Nodes.Count > 0 Then
            fullTree.Nodes.Add(January)
        End If
        If February.Nodes.Count > 0 Then
            fullTree.Nodes.Add(February)
        End If
        If March.Nodes.Count > 0 Then
            fullTree.Nodes.Add(March)
        End If

        ' if anything is in the new treenode, then add it to the tab!
        If fullTree.Nodes.Count > 0 Then
            fullTree.Expand()
            Tab.addNode(fullTree)
        End If

    End Sub

    ' Create nodes and add to the tab
    Public Sub createNodes()
        ' Clears the tab and redraws the chosen grouping, then re-adds the error groups when the
        ' error menu is checked. Nothing happens until DoAudit has finished.
        If AuditState = True Then
            Tab.clearTree()
            If radioBtnFullList.Checked Then
                groupByFullList()
            End If
            If radioBtnByMonth.Checked Then
                GroupbyMonth()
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

    ''' <summary>
    ''' When the choice switches, CheckedChanged fires on both buttons. Only the newly checked one
    ''' triggers a rebuild, giving one redraw per switch.
    ''' </summary>
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnByMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByMonth.CheckedChanged
        If radioBtnByMonth.Checked = True Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' Feeds each audited row for the patient, as its service date without time and its trigger
    ''' read code, into the debug object. It then has that object fill the Debug table of
    ''' MainDataSet; a key with no audited rows changes nothing.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)

        Dim Start As DateTime = Now()

        Dim rows As DataRow() = AuditTable.Select("PatientKey = '" & patientKey & "'")

        If rows.Length > 0 Then
            ' For each row in the DB for the current patient, add it
            ' to the current view

            Dim patientDebug As ServiceDebug.DebugPatient
            For Each row As DataRow In rows

                Dim ServiceDate As Date = CDate(row.Item("StartDate"))
                Dim ServiceDate2 As Date = ServiceDate.Date
                Dim ReadCode As String = row.Item("Readcode")
                patientDebug = minorInjuryDebug.addPatient(patientKey, ServiceDate2, ReadCode)

            Next

            ' Render list of problems into ListView
            minorInjuryDebug.fillTable(patientKey, (MainDataSet.Tables("Debug")), False)

        End If

    End Sub

End Class
