' Audits minor injury consultations. The constructor registers a trigger read code plus diagnosis
' and referral codes. DoAudit loads every triggered consultation into AuditTable and passes it
' when a diagnosis or referral code is recorded on the same calendar date, then builds summary
' figures, export rows and one tree node per consultation. createNodes later assembles the tree in
' one of three groupings picked by the radio buttons, and the report buttons and menu items open
' payment and fails reports over the same AuditTable and MainDataSet. AuditState gates createNodes
' and ToggleErrors, so DoAudit must run first; DebugPatient re-examines one patient's codes for
' the debug table.
#Region " Imports "

Imports EScroSVNew
Imports System.Data

#End Region

Public Class hi_MinorInjury_old

#Region " Variables "

    ''' <summary>
    ''' Set by DoAudit when any consultation fails; ReportFails checks it before opening the fails
    ''' report, so it stays False until an audit has recorded a failure.
    ''' </summary>
    Private HasFails As Boolean = False
    ''' <summary>
    ''' Handed to SVToolMain.FillPatients, which may add nodes to it; like UnhandledErrors it is
    ''' shown only by ToggleErrors or createNodes, and only when it has children.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Collects one node for each consultation row whose processing threw inside DoAudit.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    Private Const ServiceName As String = "Minor Injury"
    ''' <summary>
    ''' Passed with every export row that DoAudit adds.
    ''' </summary>
    Private Const ServiceCode As String = "3732"

    ''' <summary>
    ''' Payment per passing incident; DoAudit and ReportPayment pick PaymentNorth when
    ''' SVToolMain.CHP is exactly "North" and PaymentOther for any other value.
    ''' </summary>
    Private Const PaymentNorth As Decimal = 32D
    Private Const PaymentOther As Decimal = 53.28D

    ''' <summary>
    ''' Holds the trigger, diagnosis and referral codes set up in the constructor; DoAudit uses it
    ''' to classify each code and to look up its description and flag.
    ''' </summary>
    Protected ReadCodes As New readCodeList

    Private output As New outputDisplay
    ''' <summary>
    ''' DoAudit increments the pass or fail entry once per consultation and the referral entry once
    ''' per referral code found. The summary, the financial figures and the group headings all read
    ''' from these tallies.
    ''' </summary>
    Protected counts As New CountObject("Passed", "Failed", "Referrals")
    ''' <summary>
    ''' Stores each consultation's tree node under the ID written to the row's NodeID column, so the
    ''' grouping routines can fetch the same node again whenever the view is rebuilt.
    ''' </summary>
    Private nodes As New ServiceNodes

    ''' <summary>
    ''' False until DoAudit finishes; createNodes and ToggleErrors do nothing before then.
    ''' </summary>
    Private AuditState As Boolean

    Private Tab As ServiceTab

    ''' <summary>
    ''' Both buttons and their matching menu items below share the same Click handlers.
    ''' </summary>
    Private WithEvents btnPayment As New Button
    Private WithEvents btnFails As New Button
    Private WithEvents radioBtnPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByInjury As New RadioButton

    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem

    Private minorInjuryDebug As New ServiceDebug("MinorInjuryOld")

    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' Built with the payment and fails items as its drop-down entries, so the menu opens the same
    ''' two reports as the tab buttons.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem(ServiceName, Nothing, menuPayment, menuFails)

    ''' <summary>
    ''' Adds this service's submenu to a shared reports menu; the Contains check keeps repeated
    ''' calls from adding it twice.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub

#End Region 'Variables

#Region " Properties "

    ''' <summary>
    ''' Starts True and is cleared by DoAudit only when FillPatients returns at least one row, so it
    ''' also reads True before any audit has run.
    ''' </summary>
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

#End Region 'Properties

#Region " Constructor "

    ''' <summary>
    ''' Stores the shared data set, builds the output tab and registers the read codes; nothing is
    ''' audited until DoAudit is called.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, _
                ByRef destTable As DataTable, _
                ByVal treeImages As System.Windows.Forms.ImageList, _
                ByVal errors As ToolStripMenuItem)

        MainDataSet = source

        ' Clone copies only the destination table's columns, so AuditTable starts with no rows
        ' until FillPatients fills it, and the caller's table is left as it was.
        AuditTable = destTable.Clone

        'add tab to output
        Tab = New ServiceTab(ServiceName, treeImages)

        'add error node
        errorMenu = errors

        'trigger code
        ReadCodes.Clear()
        ' Consultations carrying this trigger code are the ones DoAudit loads and audits.
        ReadCodes.AddTrigger("9kB0.") ' 3732

        'add diagnosis codes
        ReadCodes.Add("Diagnosis", "Open wound head/neck/trunk", 1, "S8z..")            'open skin wound
        ' The number is a flag that DoAudit turns into the row's injury type: 1 Lacerations, 2
        ' Bruises, 3 Minor Dislocations, 4 Non Simple Domestic First Aid, 5 Suturing, 6 Head
        ' Injury, 7 Eye Injury, 8 Burns, 9 Foreign Bodies, 10 Trauma Head, Limbs or Feet, 11
        ' Dressings, 12 Fractures, 13 Non Penetrating Foreign Bodies.
        ReadCodes.Add("Diagnosis", "Open wound of lower limb ", 1, "SAz..")             'open skin wound
        ReadCodes.Add("Diagnosis", "Laceration - leg", 1, "SA...")                      'laceration of lower limb
        ' S8z.. is registered a second time with the same flag. S8..., 7G2D5 and SG0z. each appear
        ' under two different flags below, so the injury type they yield depends on how
        ' readCodeList resolves GetFlag for a repeated code.
        ReadCodes.Add("Diagnosis", "Laceration - not otherwise specified", 1, "S8z..")  'minor laceration
        ReadCodes.Add("Diagnosis", "Cleaning of skin wound ", 1, "7G2D5")               'this is part of the suturing process 
        ReadCodes.Add("Diagnosis", "Laceration of head/neck/trunk", 1, "S8...")         'laceration of trunk
        ReadCodes.Add("Diagnosis", "Adhesive skin closure", 1, "81Hy.")                 'apply steri strips 
        ReadCodes.Add("Diagnosis", "Laceration of arm", 1, "S9...")                     'laceration of arms, may need more checking

        'Contusions and Bruises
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

        'Minor Dislocations
        ReadCodes.Add("Diagnosis", "Cls trmtc sublux digit, unsp", 3, "S4420")
        ReadCodes.Add("Diagnosis", "Closed reduction dislocation of finger", 3, "7K6G6")
        ReadCodes.Add("Diagnosis", "Closed reduction dislocation of thumb", 3, "7K6G7")
        ReadCodes.Add("Diagnosis", "Opn Traumatic dislocation of finger", 3, "S441z")
        'this is a mistag which should be later worked on to be an open wound of limb
        ReadCodes.Add("Diagnosis", "Other injury", 4, "SK1z.")
        'Suturing
        'Ambiguity exists as to what kind of suturing should be recorded for minor injuries. 
        'Given the names, seemingly horizontal mattress suturing on the face should come into the faciomaxillary category, but there are mentions of this Read Code being used is A&E.
        'There are also cases of a verrucae appearing in this category. Further refinement on this category is required.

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

        'Foreign Bodies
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
        ' SD... is already listed above with the same flag, so consultations coded with it resolve
        ' to flag 10 either way.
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

        'Refferals
        ReadCodes.Add("Referral", "Refer to A. & E. department", 1, "8HC1.")     'referral to A & E department
        ' DoAudit does not read referral flags: any referral code on the consultation date passes
        ' it but sets no injury type.
        ReadCodes.Add("Referral", "Orthopaedic referral", 2, "8H54.")             'orthopaedic referral
        ReadCodes.Add("Referral", "Ophthalmological referral", 3, "8H52.")      'ophthalmological referral
        ReadCodes.Add("Referral", "Referral to surgeon", 4, "8H5..")          'referral to surgeon
        ReadCodes.Add("Referral", "Refer for X-Ray", 5, "8HQ1.")                 'referral for X-Ray

        'report buttons
        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"
        ' The buttons are only placed on the tab here; their clicks reach ReportPayment and
        ' ReportFails through the WithEvents handlers.
        Tab.AddReportButtons(btnPayment, btnFails)

        'group buttons
        radioBtnPass.Text = "Pass/Fail"
        ' Setting Checked here raises CheckedChanged, but createNodes does nothing until an audit
        ' completes. The effect is that pass/fail grouping is the default view.
        radioBtnPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"
        radioBtnByInjury.Text = "By Injury Type"
        Tab.AddGroupButtons(radioBtnPass, radioBtnFullList, radioBtnByInjury)

    End Sub

#End Region 'Constructor

#Region " Public Routines "

    ''' <summary>
    ''' Returns the tab page that ServiceTab built for this service.
    ''' </summary>
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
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

    ''' <summary>
    ''' Draws the summary, money and icon entries that DoAudit added to output onto the tab, so it
    ''' belongs after DoAudit.
    ''' </summary>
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
            Return ReadCodes.GetReadCodes
        End Get
    End Property

    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    ''' <summary>
    ''' Shows or hides the trigger and unhandled error groups on the current tree. A group with no
    ''' children is neither added nor removed, and before an audit completes the call is ignored.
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
    ''' Runs the whole audit on the background worker and returns the number of passed
    ''' consultations. It picks the payment rate, loads triggered consultations into AuditTable and
    ''' judges each one against the patient's codes on the same date. It records results in the
    ''' Pass, InjuryType, InjuryName and NodeID columns, then writes the summary and financial
    ''' entries and sets AuditState.
    ''' </summary>
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim CHP As String = SVToolMain.CHP

        Dim payment As Decimal

        If CHP = "North" Then
            payment = PaymentNorth
        Else
            payment = PaymentOther
        End If

        Dim start As DateTime = Now

        'get budget
        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("MinorInjury")
        ' Pro-rates the annual budget to the audit length in months: a budget of 1200 over a
        ' 3-month audit gives an expense of 300, while a 12-month audit gives back the whole
        ' budget.
        Dim Expense As Decimal = (Budget * SVToolMain.AuditDuration) / 12
        Dim income As Decimal = 0

        'fill AuditTable with patients
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors, "", False)

        ' FillPatients has filled AuditTable with one row per triggered consultation. With no rows
        ' the audit is skipped, but financial figures are still recorded further down.
        If AuditTable.Rows.Count > 0 Then
            ' Each row advances the bar by an equal share. With 8 rows the share is 12.5, so
            ' running totals of 12.5, 25 and 37.5 are reported as 12, 25 and 38, because CInt
            ' rounds halves to even.
            Dim progperrow As Decimal = 100 / AuditTable.Rows.Count
            Dim currentprog As Decimal = 0
            a_noPatients = False

            For Each row As DataRow In AuditTable.Rows
                Try
                    Dim PatSurname As String = StrConv(row.Item("Surname"), VbStrConv.ProperCase)
                    Dim PatForename As String = StrConv(row.Item("Forename"), VbStrConv.ProperCase)
                    Dim PatDOB As Date = row.Item("DateOfBirth")
                    Dim PatCHI As String = ""
                    ' The CHI number is optional; a DBNull leaves it empty rather than failing the
                    ' row.
                    If Not IsDBNull(row.Item("CHINumber")) Then PatCHI = row.Item("CHINumber")

                    Dim rowdate As Date = CType(row.Item("StartDate"), Date).Date
                    Dim readCode As String = row.Item("Readcode")
                    Dim PatientKey As String = row.Item("PatientKey")
                    Dim ClinicianCode As String = row.Item("SeenByClinicianCode")

                    SVToolMain.SetStatusText("Minor Injury: Auditing " & PatSurname & ", " & PatForename)

                    Dim node As New TreeNode

                    ' The node's tag carries the patient details used for its tooltip and
                    ' debugging; Info stays in scope so a fail can set AllowForceClaim on it
                    ' later.
                    Dim Info As New TreeInfo(PatSurname, PatForename, PatDOB, PatCHI, PatientKey, ServiceName)
                    node.Tag = Info
                    Info.IsMainNode = True
                    Info.AllowDebug = True

                    Info.ToolTipTitle = PatSurname & ", " & PatForename
                    node.Text = Info.NodeText(rowdate, "")
                    node.ForeColor = Color.BlueViolet

                    'new dv containing current patient
                    Dim [single] As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Copies every ReadCodes row for this patient into a private table, so the
                    ' date filter below works on one patient only; the key sits inside quotes in
                    ' the filter expression.
                    Dim pat() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                    For Each newrow As DataRow In pat
                        [single].ImportRow(newrow)
                    Next
                    Dim diagnosis As String = ""
                    ' Keeps only this patient's codes from the consultation date, whatever their
                    ' time of day.
                    Dim theday() As DataRow = [single].Select("StartDate >= '" & rowdate & "' AND StartDate < '" & rowdate.AddDays(1) & "'", "")
                    ' With no codes on that date the consultation fails, because hasDiag stays
                    ' False.
                    Dim icount As Integer = theday.Length
                    Dim hasDiag As Boolean = False
                    If icount > 0 Then
                        diagnosis = ""
                        ' Codes are checked one by one, and later matches overwrite InjuryType,
                        ' InjuryName and diagnosis. With several matching codes, the last one
                        ' visited decides what the row shows.
                        For Each item As DataRow In theday
                            Dim thecode As String = item.Item("ReadCode")
                            Dim cat As String = ReadCodes.GetCriteriaName(thecode)
                            Dim readrowdate As Date = CType(item.Item("StartDate"), Date).Date
                            ' The description is fetched before the category is known, so it also
                            ' serves as the referral text below.
                            diagnosis = ReadCodes.GetDescription(thecode)

                            Select Case cat
                                Case "diagnosis"
                                    ' A diagnosis code counts only when ReadCodes gives it a
                                    ' non-empty description.
                                    If diagnosis <> "" Then
                                        'Fetch flag value
                                        Select Case ReadCodes.GetFlag(thecode)
                                            Case 1
                                                row("InjuryType") = "Lacerations"
                                            Case 2
                                                row("InjuryType") = "Bruises"
                                            Case 3
                                                row("InjuryType") = "Minor Dislocations"
                                            Case 4
                                                row("InjuryType") = "Non Simple Domestic First Aid"
                                            Case 5
                                                row("InjuryType") = "Suturing"
                                            Case 6
                                                row("InjuryType") = "Head Injury"
                                            Case 7
                                                row("InjuryType") = "Eye Injury"
                                            Case 8
                                                row("InjuryType") = "Burns"
                                            Case 9
                                                row("InjuryType") = "Foreign Bodies"
                                            Case 10
                                                row("InjuryType") = "Trauma Head, Limbs or Feet"
                                            Case 11
                                                row("InjuryType") = "Dressings"
                                            Case 12
                                                row("InjuryType") = "Fractures"
                                            Case 13
                                                row("InjuryType") = "Non Penetrating Foreign Bodies"
                                        End Select
                                        'Stores the disease in a string
                                        row("InjuryName") = diagnosis
                                        ' Each qualifying code adds its own child node, so a
                                        ' consultation with two diagnosis codes shows both.
                                        SVToolMain.addNode(node, SVToolMain.TreeIcon.Diagnosis, readrowdate.ToString("dd/MM/yyyy") & " - Diagnosis: " & diagnosis, "Read code: " & thecode, "Diagnosis", Color.DarkGreen, Nothing)
                                        hasDiag = True
                                    End If
                                ' A referral passes the consultation on its own, without a
                                ' diagnosis. It bumps the referral tally for every referral code
                                ' found, so two referrals on one date count twice.
                                Case "referral"
                                    counts.Incriment("Referrals")
                                    SVToolMain.addNode(node, SVToolMain.TreeIcon.Diagnosis, readrowdate.ToString("dd/MM/yyyy") & " - Referral: " & diagnosis, "Read code: " & thecode, "Diagnosis", Color.DarkGreen, Nothing)
                                    hasDiag = True
                                ' Clearing diagnosis here means that if the last code visited is
                                ' unrelated, the export label below falls back to the bare service
                                ' name.
                                Case Else
                                    diagnosis = ""
                            End Select

                        Next
                    End If

                    If hasDiag Then
                        row("Pass") = True
                        counts.Incriment("passed")
                        ' The export label joins the service name and the last description kept,
                        ' with no separator. A final diagnosis of Head injury gives Minor
                        ' InjuryHead injury, while a final unrelated code leaves just Minor
                        ' Injury.
                        SVToolMain.AddToExport(MainDataSet, row, ServiceName & diagnosis, ServiceCode, rowdate, payment, 0, 0)
                    Else
                        ' Recording any fail enables the fails report for this service.
                        HasFails = True
                        row("Pass") = False
                        counts.Incriment("failed")
                        SVToolMain.addNode(node, SVToolMain.TreeIcon.Fail, "Missing diagnosis or referral", "Must be recorded on the same date as consultation", "Diagnosis / Referral", Color.Red, Nothing)
                        SVToolMain.addToFails(MainDataSet, ServiceName, "Diagnosis", "Invalid or Missing Diagnosis. Must be recorded on same date as consultation", row)
                        ' this line of code stops the previous (if present) disease from being carried over. If 
                        ' there is no valid disease, then we record that, otherwise there may be a false diagnosis recorded.
                        row("InjuryType") = "Not recorded"
                        ' Only failed nodes get AllowForceClaim set; passed ones keep its default.
                        Info.AllowForceClaim = True
                    End If

                    'grab unique id for later reference
                    row("NodeID") = nodes.addNode(node)

                Catch ex As Exception
                    'handle error
                    Dim PatSurname As String = "<invalid surname>"
                    ' Placeholders label the error node for any field that is DBNull. The date of
                    ' birth also stays a placeholder when it is not a valid date.
                    Dim PatForename As String = "<invalid forename>"
                    Dim PatDOB As String = "<invalid date of birth>"
                    Dim PatCHI As String = "<invalid CHI number>"
                    If Not IsDBNull(row.Item("Surname")) Then PatSurname = row.Item("Surname")
                    If Not IsDBNull(row.Item("Forename")) Then PatForename = row.Item("Forename")
                    If Not IsDBNull(row.Item("DateOfBirth")) Then
                        If IsDate(row.Item("DateOfBirth")) Then
                            PatDOB = CType(row.Item("DateOfBirth"), Date).ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(row.Item("CHINumber")) Then PatCHI = row.Item("CHINumber")

                    'add note to tree
                    Dim errorNode As New TreeNode
                    errorNode.Text = PatSurname & "; " & PatForename & "; DOB: " & PatDOB & "; CHI: " & PatCHI
                    ' The exception message becomes the error node's tooltip.
                    errorNode.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                    ' NodeID is assigned as the Try block's last step, so a row that threw has no
                    ' stored node. The row is then disabled, and every grouping routine selects
                    ' only enabled rows, which keeps it out of the tree.
                    UnhandledErrors.Nodes.Add(errorNode)

                    'disable patient so that they are effectively ignored
                    row("Enabled") = False
                End Try

                'increase bar
                currentprog += progperrow
                ' Progress is reported after every row, including rows that threw.
                worker.ReportProgress(CInt(currentprog))

            Next

            'finalise
            Console.WriteLine("Minor Injury patients audited in " & (Now - start).ToString)
            ' Reports completion explicitly, whatever the running total reached.
            worker.ReportProgress(100)

            SVToolMain.SetStatusText("Minor Injury: Audit complete!")

            'report
            output.AddSummary("Incidents that meet the payment criteria", counts.GetCount("passed"))
            output.AddSummary("Incidents that do NOT meet the payment criteria", counts.GetCount("failed"), True)


            ' Income counts only passes: 10 passes at the North rate of 32 give 320, and at the
            ' other rate 532.80. The same rate times the fail count gives the unearned figure
            ' below.
            income = counts.GetCount("passed") * payment
            output.AddMoney("Total income currently available for this year", income)
            output.AddMoney("Possible additional unearned income if failing incidents pass", counts.GetCount("failed") * payment, True)

            'for annual audits, show budget value if set
            If Budget <> 0 And SVToolMain.AuditDuration <> 12 Then
                ' The period comparison is added only for audits not exactly 12 months long, and
                ' only when a budget is set; the annual comparison below appears whenever a budget
                ' is set.
                output.AddPeriodBudget(income, Expense)
            End If

            If Budget <> 0 Then
                output.AddAnnualBudget(income, Budget)
            End If

            'help legend
            output.AddIcon(SVToolMain.TreeIcon.Diagnosis, "Passed", "")
            output.AddIcon(SVToolMain.TreeIcon.Fail, "Failed", "")

        Else
            'no patients!
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Minor Injury: Audit skipped - no patients found")
        End If

        ' Runs whether or not any patients were found. A 12-month audit records the full budget
        ' and any other length the pro-rated expense, with income left at 0 when there were no
        ' patients.
        If SVToolMain.AuditDuration = 12 Then
            SVToolMain.AddToFinancial(MainDataSet, ServiceName, counts.GetCount("passed"), Budget, income)
        Else
            SVToolMain.AddToFinancial(MainDataSet, ServiceName, counts.GetCount("passed"), Expense, income)
        End If

        ' Setting this last lets createNodes and ToggleErrors build the tree from the finished
        ' results.
        AuditState = True

        Return counts.GetCount("passed")
    End Function

    ''' <summary>
    ''' For each audited consultation of one patient, records which diagnosis and referral codes the
    ''' patient has and whether any falls on the consultation date, then writes that into the Debug
    ''' table. It searches the patient's whole code history, so codes on other dates are listed
    ''' without a pass reason.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim start As DateTime = Now

        'get audit result
        Dim rows() As DataRow = AuditTable.Select("PatientKey = '" & patientKey & "'")

        ' A key with no audited consultation leaves the Debug table untouched.
        If rows.Length > 0 Then
            For Each row As DataRow In rows
                Dim rowdate As Date = CType(row.Item("StartDate"), Date).Date
                Dim readCode As String = row.Item("Readcode")

                Dim item As ServiceDebug.DebugPatient = minorInjuryDebug.addPatient(patientKey, rowdate, readCode)

                Dim [single] As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim pat() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                ' The same per-patient copy as in DoAudit, built again for each consultation row.
                For cntr As Integer = 0 To pat.GetUpperBound(0)
                    [single].ImportRow(pat(cntr))
                Next
                ' The filter comes from ReadCodes.GetWhere and has no date limit; the date is
                ' checked per row below.
                Dim theday() As DataRow = [single].Select(ReadCodes.GetWhere("Diagnosis"))

                Dim c As ServiceDebug.debugCriteria = item.newCriteria("Diagnosis (not required if passed on referral)", ReadCodes.GetWhere("Diagnosis"))
                For Each dbrow As DataRow In theday
                    Dim readrowdate As Date = CType(dbrow.Item("StartDate"), Date).Date
                    Dim reason As String = ""

                    ' Dates are compared as whole days, so a code at any time on the consultation
                    ' date marks the criterion passed; one match is enough.
                    If readrowdate = rowdate Then
                        reason = "Passed: On same date as consultation"
                        c.passed = True
                    End If

                    c.addEvent(dbrow.Item("ReadCode"), readrowdate, "", dbrow.Item("Source"), reason)
                Next

                c = item.newCriteria("Referral (not required if passed on diagnosis)", ReadCodes.GetWhere("Referral"))
                ' Referral codes are listed newest first; the diagnosis list above is given no
                ' sort order.
                theday = [single].Select(ReadCodes.GetWhere("Referral"), "StartDate DESC")
                For Each dbrow As DataRow In theday
                    Dim readrowdate As Date = CType(dbrow.Item("StartDate"), Date).Date
                    Dim reason As String = ""

                    If readrowdate = rowdate Then
                        reason = "Passed: On same date as consultation"
                        c.passed = True
                    End If

                    c.addEvent(dbrow.Item("ReadCode"), readrowdate, "", dbrow.Item("Source"), reason)
                Next
            Next

            'fill debug output
            minorInjuryDebug.fillTable(patientKey, MainDataSet.Tables("Debug"), False)
        End If

    End Sub

    ''' <summary>
    ''' Opens the payment report over every row in AuditTable. It passes the practice details, the
    ''' audit period and the same rate DoAudit used for the current CHP.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPayment.Click, menuPayment.Click
        Dim payment As Decimal

        Dim rptForm As New Reports
        Dim paymentReport As New hi_MinorInjuryPayment
        Dim CHP As String = SVToolMain.CHP
        If CHP = "North" Then
            payment = PaymentNorth
        Else
            payment = PaymentOther
        End If
        rptForm.Text = "EScro SV - Minor Injury Payment Report"
        rptForm.CrystalReportViewer1.ReportSource = paymentReport
        ' The report reads AuditTable directly, so it shows the Pass and injury columns DoAudit
        ' wrote; before an audit the table has no rows.
        paymentReport.SetDataSource(AuditTable)
        paymentReport.ParameterFields.Item("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        paymentReport.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        paymentReport.ParameterFields.Item("Payment").CurrentValues.AddValue(payment)
        paymentReport.ParameterFields.Item("AuditStart").CurrentValues.AddValue(SVToolMain.AuditStart)
        paymentReport.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        rptForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the shared fails report filtered to this service, or shows a message when no fail has
    ''' been recorded since this object was created.
    ''' </summary>
    Private Sub ReportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFails.Click, menuFails.Click
        If HasFails Then
            'display fails form
            SVToolMain.ShowFailsReport("EScro SV - Minor Injury Fails", False, MainDataSet, "{Fails.Service} = 'Minor Injury'")
        Else
            MessageBox.Show("There are no Minor Injury fails to report on.")
        End If
    End Sub

#End Region 'Public Subroutines

#Region " Node Creation "

    ''' <summary>
    ''' Rebuilds the tree as two groups, passed and failed, each listing enabled consultations
    ''' sorted by surname, forename and date of birth. Image index 12 goes with passing entries and
    ''' 13 with failing ones here and in groupByFullList.
    ''' </summary>
    Private Sub groupByPass()
        Tab.clearTree()

        Dim bnpass As New TreeNode
        bnpass.ImageIndex = 12
        bnpass.SelectedImageIndex = 12

        Dim bnfail As New TreeNode
        bnfail.ImageIndex = 13
        bnfail.SelectedImageIndex = 13

        For Each row As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            Dim passed As Boolean = row.Item("Pass")
            Dim node As TreeNode = nodes.getNode(row.Item("NodeID"))
            ' Entry icons are reset to 0 because groupByFullList sets them to 12 or 13, and the
            ' same node objects are reused across views.
            node.ImageIndex = 0
            node.SelectedImageIndex = 0
            node.Collapse()
            If passed Then
                bnpass.Nodes.Add(node)
            Else
                bnfail.Nodes.Add(node)
            End If
        Next
        ' Headings take their numbers from the audit tallies, not from the nodes added, and an
        ' empty group is left off the tree.
        bnpass.Text = "Passed (" & counts.GetCount("passed").ToString & ")"
        If bnpass.Nodes.Count > 0 Then
            Tab.addNode(bnpass)
        End If
        bnfail.Text = "Failed (" & counts.GetCount("failed").ToString & ")"
        If bnfail.Nodes.Count > 0 Then
            Tab.addNode(bnfail)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with one group per injury type, using the InjuryType text DoAudit stored
    ''' on each row. Rows whose text matches none of the types, including those marked Not recorded,
    ''' fall into the Missing Diagnosis group.
    ''' </summary>
    Private Sub groupByType()
        Tab.clearTree()

        ' First the passed criteria
        Dim bruises As New TreeNode("Bruises")
        bruises.ImageIndex = 12
        bruises.SelectedImageIndex = 12
        Dim burns As New TreeNode("Burns")
        burns.ImageIndex = 12
        burns.SelectedImageIndex = 12
        Dim dressings As New TreeNode("Dressings")
        dressings.ImageIndex = 12
        dressings.SelectedImageIndex = 12
        Dim eyeinjury As New TreeNode("Eye Injury")
        eyeinjury.ImageIndex = 12
        eyeinjury.SelectedImageIndex = 12
        Dim foreignBodies As New TreeNode("Foreign Bodies")
        foreignBodies.ImageIndex = 12
        foreignBodies.SelectedImageIndex = 12
        Dim Fractures As New TreeNode("Fractures")
        Fractures.ImageIndex = 12
        Fractures.SelectedImageIndex = 12
        Dim headinjury As New TreeNode("Head Injury")
        headinjury.ImageIndex = 12
        headinjury.SelectedImageIndex = 12
        Dim lacerations As New TreeNode("Lacerations")
        lacerations.ImageIndex = 12
        lacerations.SelectedImageIndex = 12
        Dim minorDislocations As New TreeNode("Minor Dislocations")
        minorDislocations.ImageIndex = 12
        minorDislocations.SelectedImageIndex = 12
        Dim nonPenForeignBodies As New TreeNode("Non Penetrating Foreign Bodies")
        nonPenForeignBodies.ImageIndex = 12
        nonPenForeignBodies.SelectedImageIndex = 12
        Dim firstAid As New TreeNode("Non Simple Domestic First Aid")
        firstAid.ImageIndex = 12
        firstAid.SelectedImageIndex = 12
        Dim suturing As New TreeNode("Suturing")
        suturing.ImageIndex = 12
        suturing.SelectedImageIndex = 12
        Dim trauma As New TreeNode("Trauma Head, Limbs or Feet")
        trauma.ImageIndex = 12
        trauma.SelectedImageIndex = 12

        ' Then the failed node
        Dim bnfail As New TreeNode("Missing Diagnosis (" & counts.GetCount("failed") & ")")

        bnfail.ImageIndex = 13
        bnfail.SelectedImageIndex = 13

        For Each row As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            ' Get the information for whether this row has passed or failed and what type the incident was
            Dim passed As Boolean = row.Item("Pass")
            Dim node As TreeNode = nodes.getNode(row.Item("NodeID"))
            node.ImageIndex = 0
            node.SelectedImageIndex = 0
            node.Collapse()
            ' The text must match the names DoAudit writes exactly, so a new flag needs a case
            ' both there and here.
            Dim Diagnosis As String = row.Item("InjuryType")
            ' Determine the incident type and add to the appropriate node
            Select Case Diagnosis
                Case "Bruises"
                    bruises.Nodes.Add(node)
                Case "Burns"
                    burns.Nodes.Add(node)
                Case "Dressings"
                    dressings.Nodes.Add(node)
                Case "Eye Injury"
                    eyeinjury.Nodes.Add(node)
                Case "Foreign Bodies"
                    foreignBodies.Nodes.Add(node)
                Case "Fractures"
                    Fractures.Nodes.Add(node)
                Case "Head Injury"
                    headinjury.Nodes.Add(node)
                Case "Lacerations"
                    lacerations.Nodes.Add(node)
                Case "Minor Dislocations"
                    minorDislocations.Nodes.Add(node)
                Case "Non Penetrating Foreign Bodies"
                    nonPenForeignBodies.Nodes.Add(node)
                Case "Non Simple Domestic First Aid"
                    firstAid.Nodes.Add(node)
                Case "Suturing"
                    suturing.Nodes.Add(node)
                Case "Trauma Head, Limbs or Feet"
                    trauma.Nodes.Add(node)

                Case Else
                    'unpassed fails
                    bnfail.Nodes.Add(node)
            End Select
        Next

        'Only show nodes for criteria which have results
        AddTypeGroup(bruises)
        AddTypeGroup(burns)
        AddTypeGroup(dressings)
        AddTypeGroup(eyeinjury)
        AddTypeGroup(foreignBodies)
        AddTypeGroup(Fractures)
        AddTypeGroup(headinjury)
        AddTypeGroup(lacerations)
        AddTypeGroup(minorDislocations)
        AddTypeGroup(nonPenForeignBodies)
        AddTypeGroup(firstAid)
        AddTypeGroup(suturing)
        AddTypeGroup(trauma)

        ' The fail group appears only when it has entries.
        If bnfail.Nodes.Count > 0 Then Tab.addNode(bnfail)

    End Sub

    ''' <summary>
    ''' Adds the number of consultations to the group text and shows the group if it has any.
    ''' </summary>
    Private Sub AddTypeGroup(ByVal group As TreeNode)
        If group.Nodes.Count > 0 Then
            ' Groups are created fresh on every rebuild, so the count is appended once; for
            ' example, Burns becomes Burns (3) for three consultations.
            group.Text = group.Text & " (" & group.Nodes.Count.ToString & ")"
            Tab.addNode(group)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree as one expanded list of all enabled consultations in name order, marking
    ''' each with the pass or fail icon instead of grouping them.
    ''' </summary>
    Private Sub groupByFullList()
        Tab.clearTree()

        'full list
        Dim bnlist As New TreeNode()

        For Each row As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            Dim passed As Boolean = row.Item("Pass")
            Dim node As TreeNode = nodes.getNode(row.Item("NodeID"))
            node.Collapse()

            'apply icon
            If passed Then
                node.ImageIndex = 12
                node.SelectedImageIndex = 12
            Else
                node.ImageIndex = 13
                node.SelectedImageIndex = 13
            End If
            bnlist.Nodes.Add(node)

        Next
        ' The heading total is passes plus fails from the tallies, so 7 passed and 2 failed give
        ' Complete List (9).
        bnlist.Text = "Complete List (" & (counts.GetCount("passed") + counts.GetCount("failed")).ToString & ")"
        bnlist.Expand()
        Tab.addNode(bnlist)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree for whichever grouping radio button is checked. Each grouping clears the
    ''' tree first, so non-empty error groups are added back afterwards when the error menu item is
    ''' checked.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then
            If radioBtnPass.Checked Then groupByPass()
            If radioBtnByInjury.Checked Then groupByType()
            If radioBtnFullList.Checked Then groupByFullList()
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
    ''' CheckedChanged also fires for the button being unchecked; testing Checked means only the
    ''' newly selected button rebuilds the tree.
    ''' </summary>
    Private Sub radioBtnPass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBtnPass.CheckedChanged
        If radioBtnPass.Checked Then createNodes()
    End Sub
    Private Sub radioBtnByInjury_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBtnByInjury.CheckedChanged
        If radioBtnByInjury.Checked Then createNodes()
    End Sub
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then createNodes()
    End Sub

#End Region 'Node Creation

End Class
