' Audits minor surgery and subcutaneous contraceptive implant activity for each trigger row, then
' turns the results into counts, payment totals, a results table and a tree view. The constructor
' registers the read codes and builds the controls. doAudit must run before any tree is drawn,
' because createNodes and ToggleErrors do nothing until it sets AuditState. doAudit walks
' AuditTable row by row and copies each patient's read codes into a per-patient table. It matches
' procedure and consent codes on the trigger date and records the outcome in the shared counts, in
' MinSur_Patients and in MinSurResults. The nested Patient and Procedure classes hold that
' per-patient state, and the three grouping methods build tree nodes from it when a radio button
' changes.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain
Imports System.Collections.ObjectModel
Imports System.ComponentModel

''' <summary>
''' Counts, patients, results and error nodes build up across calls to doAudit, and nothing in the
''' class resets them.
''' </summary>
Public Class hi_MinorSurgery

    ''' <summary>
    ''' Group nodes for errors. TriggerErrors is handed to FillPatients. UnhandledErrors gets one
    ''' child for each audit row whose processing threw. Each group is shown only when it has
    ''' children.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    ''' <summary>
    ''' Registry of trigger, procedure, consent and diagnosis codes, each tagged with a category and
    ''' a numeric flag. The flag numbers drive the Select Case blocks in doAudit, in AddResult and
    ''' in the nested classes.
    ''' </summary>
    Protected ReadCodes As New readCodeList
    Private output As New outputDisplay

    ''' <summary>
    ''' PaymentCut covers incision, excision and implant removal. PaymentInj covers injection, and
    ''' PaymentIUCDfit covers implant insertion. For example, two incisions and one injection give 2
    ''' × 85.24 + 42.62 = 213.10.
    ''' </summary>
    Const PaymentIUCDfit As Double = 79.92
    Const PaymentCut As Double = 85.24
    Const PaymentInj As Double = 42.62

    ''' <summary>
    ''' Service names passed to AddToExport as the procedure type of each audited procedure.
    ''' </summary>
    Const ServNameInc As String = "Minor Surgery: Incision"
    Const ServNameExc As String = "Minor Surgery: Excision"
    Const ServNameInj As String = "Minor Surgery: Injection"

    Const ServNameImpIns As String = "Minor Surgery: Subcut Contraceptive Insertion"
    Const ServNameImpRem As String = "Minor Surgery: Subcut Contraceptive Removal"

    Const ServiceCodeCut As String = ""
    Const ServiceCodeInj As String = ""
    Const ServiceCodeIUCD As String = ""

    ''' <summary>
    ''' Set True only at the end of doAudit. createNodes and ToggleErrors check it, so the tree
    ''' stays empty until an audit has finished.
    ''' </summary>
    Private AuditState As Boolean

    ''' <summary>
    ''' Named counters shared by doAudit and the tree builders. "Pass" and "Fail" count outcomes,
    ''' and the per-type names count the procedures found. The per-type Pass/Fail pairs split those
    ''' procedures by consent result. "Unspecified" counts trigger rows with no procedure code on
    ''' their date. GroupByProcedure reads the per-type names for its headings.
    ''' </summary>
    Protected counts As New CountObject("Pass", _
                                        "Fail", _
                                        "Consent", _
                                        "Procedure", _
                                        "Incision", _
                                        "Excision", _
                                        "Injection", _
                                        "ImplanonIns", _
                                        "ImplanonRem", _
                                        "Unspecified", _
                                        "IncisionPass", _
                                        "IncisionFail", _
                                        "ExcisionPass", _
                                        "ExcisionFail", _
                                        "InjectionPass", _
                                        "InjectionFail", _
                                        "ImplanonInsPass", _
                                        "ImplanonInsFail", _
                                        "ImplanonRemPass", _
                                        "ImplanonRemFail", _
                                        "Included")


    Private MinorSurgDebug As New ServiceDebug("Minor Surgery and Subcut Contraception")


    ''' <summary>
    ''' btnList and menuList both reach ReportPayment through its Handles clause.
    ''' </summary>
    Private WithEvents btnList As New Button

    ''' <summary>
    ''' Service tab that holds the report button, the grouping radio buttons and the result tree;
    ''' getTab exposes its page.
    ''' </summary>
    Private Tab As ServiceTab
    Private nodes As New ServiceNodes

    ''' <summary>
    ''' These choose how createNodes groups the tree. The constructor checks the procedure grouping.
    ''' </summary>
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByProcedure As New RadioButton
    Private WithEvents radioBtnByMonth As New RadioButton

    ''' <summary>
    ''' MainDataSet supplies the ReadCodes and Debug tables. AuditTable is the table that doAudit
    ''' reads its trigger rows from after FillPatients has run.
    ''' </summary>
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem

    Private WithEvents menuList As New ToolStripMenuItem("Patient List")

    ''' <summary>
    ''' Submenu created with menuList as its only child item.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Minor Surgery and Subcut Contraception", Nothing, menuList)

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The Contains check keeps repeated calls from adding the same submenu item twice.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)

        End If
    End Sub


    ''' <summary>
    ''' Stays True until doAudit finds at least one row in AuditTable.
    ''' </summary>
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    ''' <summary>
    ''' The constructor only sets up state; no patient data is read until doAudit. MainDataSet is
    ''' kept by reference. AuditTable is a Clone of destTable, which copies the columns and
    ''' constraints but none of the rows.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        AuditState = False

        MainDataSet = source
        AuditTable = destTable.Clone


        Tab = New ServiceTab("Minor Surgery and Subcut Contraception", treeImages)

        errorMenu = errors

        ' MinSurResults is created by its field initializer, which runs before this constructor
        ' body, so columns can be added here. AddResult adds one row per result. DateOfBirth,
        ' StartDate, Pass and Payment are typed, so they sort and compare as values rather than as
        ' text.
        MinSurResults.Columns.Add("PatientKey")
        MinSurResults.Columns.Add("Surname")
        MinSurResults.Columns.Add("Forename")
        MinSurResults.Columns.Add("DateOfBirth", Type.GetType("System.DateTime"))
        MinSurResults.Columns.Add("SeenBy")
        MinSurResults.Columns.Add("StartDate", Type.GetType("System.DateTime"))
        MinSurResults.Columns.Add("Pass", Type.GetType("System.Boolean"))
        MinSurResults.Columns.Add("Consent")
        MinSurResults.Columns.Add("Procedure")
        MinSurResults.Columns.Add("Type")
        MinSurResults.Columns.Add("Month")
        MinSurResults.Columns.Add("Payment", Type.GetType("System.Decimal"))

        'Readcodes:

        With ReadCodes
            ' doAudit selects its audit rows with this trigger code, through GetTriggerWhere.
            .AddTrigger("9kC..")

            ' Flags tie codes to procedure types: 1 incision, 2 excision, 3 injection, 5 implant
            ' insertion and 6 implant removal. No flag 4 is registered. When one Add call lists
            ' two codes, both map to the same flag.
            .Add("Procedure", "Minor surgery done - incision", 1, "9879.")
            .Add("Procedure", "Minor surgery done - excision", 2, "987A.")
            .Add("Procedure", "Minor surgery done - injection", 3, "9877.")

            .Add("Procedure", "Subcut Contraceptive Insertion", 5, "61KA.", "7G2AG")
            .Add("Procedure", "Subcut Contraceptive Removal", 6, "7G2H7", "7G2HA")


            ' doAudit checks consent flag 1 for procedure flags 1 to 3 and consent flag 2 for
            ' flags 5 and 6. The path for a missing procedure checks both.
            .Add("Consent", "", 1, "8923.")
            .Add("Consent", "", 2, "892..")


            ' Each diagnosis code shares its procedure's flag. doAudit selects the codes with the
            ' same flag and keeps those dated on the procedure day as extra detail, and they never
            ' change pass or fail.
            .Add("Diagnosis", "Drainage of lesion of skin", 1, "7G251")
            .Add("Diagnosis", "Chemical destruction nail bed", 2, "7G301")
            .Add("Diagnosis", "Destruction of nail bed", 2, "7G302")
            .Add("Diagnosis", "Partial excision of nail", 2, "7G325")
            .Add("Diagnosis", "Total excision of nail", 2, "7G324")
            .Add("Diagnosis", "Skin operations", 2, "7Gz..")
            .Add("Diagnosis", "Shave excis lesion skin hd/nk", 2, "7G052")
            .Add("Diagnosis", "Excision of skin lesion", 2, "7G05z")
            .Add("Diagnosis", "Surg removal FB from organ", 2, "7M0L0")
            .Add("Diagnosis", "Soft tissue operation", 2, "7Hz..")
            .Add("Diagnosis", "Biopsy of lesion of skin", 2, "7G0C1")
            .Add("Diagnosis", "Excision of haemorrhoid", 2, "7734.")
            .Add("Diagnosis", "Removal FB from skin", 2, "7G245")
            .Add("Diagnosis", "Miscellaneous operation", 2, "7Lz..")

            .Add("Diagnosis", "Injection of shoulder joint", 3, "7K6Z5")
            .Add("Diagnosis", "Injection of medial epicondyle", 3, "7H496")
            .Add("Diagnosis", "Injection of lateral epicondyle", 3, "7H495")
            .Add("Diagnosis", "Injection of carpal tunnel", 3, "85BE.")
            .Add("Diagnosis", "Inject trigger finger/thumb", 3, "85B3.")
            .Add("Diagnosis", "Injection of knee joint", 3, "7K6Z7")
            .Add("Diagnosis", "Inject steroid plantar fascia", 3, "7L19C")
            .Add("Diagnosis", "Injection at other site", 3, "7L191")
            .Add("Diagnosis", "Injection of varicose vein", 3, "7A68.")
            .Add("Diagnosis", "Injection of haemorrhoid", 3, "77352")

        End With


        ' Setting radioBtnByProcedure.Checked here raises its CheckedChanged handler. createNodes
        ' then returns at once, because AuditState is still False.
        btnList.Text = "Patient List"

        Tab.AddReportButtons(btnList)
        radioBtnByProcedure.Text = "Procedure"
        radioBtnByProcedure.Checked = True
        radioBtnFullList.Text = "Patient"
        radioBtnByMonth.Text = "By Month"

        Tab.AddGroupButtons(radioBtnByProcedure, radioBtnFullList, radioBtnByMonth)

    End Sub

    'Find or create patient
    Private Function GetPatient(ByVal PatientRow As DataRow, Optional ByVal CreateNew As Boolean = True) As Patient
        ' Linear search of MinSur_Patients by key, so each call grows with the number of patients.
        ' With CreateNew False, a missing key returns Nothing instead of a new entry. The Catch in
        ' doAudit relies on this so that it disables only patients that already exist.
        Dim PatientKey As String = PatientRow("PatientKey")
        For Each mp As Patient In MinSur_Patients
            If mp.PatientKey = PatientKey Then
                Return mp
            End If
        Next
        If CreateNew Then
            ' The first audit row seen for a key supplies the patient's name, date of birth and
            ' clinician for every later row with that key.
            Dim p As New Patient(PatientRow)
            MinSur_Patients.Add(p)
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Each call returns a newly built node tree from PatientNode, not a stored node, so every
    ''' caller gets its own copy. It returns Nothing when the key is unknown.
    ''' </summary>
    Private Function getPatientNode(ByVal patientKey As String) As TreeNode
        For Each mp As Patient In MinSur_Patients
            If mp.PatientKey = patientKey Then
                Return mp.PatientNode
            End If
        Next
        Return Nothing
    End Function


    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        ' output collects the summary lines that doAudit adds, and this call draws them onto the
        ' tab.
        output.render(Tab)
    End Sub

    'Readcodes...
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
    ''' This property is untyped, so it returns Object. It gives the pass count only. Fails include
    ''' procedures without consent as well as rows with no procedure code.
    ''' </summary>
    Public ReadOnly Property TotalClaims()
        Get
            Return counts.GetCount("Pass")
        End Get
    End Property

    Public ReadOnly Property TotalFails()
        Get
            Return counts.GetCount("Fail")
        End Get
    End Property

    Public ReadOnly Property IncisionPasses() As Integer
        Get
            Return counts.GetCount("IncisionPass")
        End Get
    End Property

    Public ReadOnly Property IncisionFails() As Integer
        Get
            Return counts.GetCount("IncisionFail")
        End Get
    End Property

    Public ReadOnly Property ExcisionPasses() As Integer
        Get
            Return counts.GetCount("ExcisionPass")
        End Get
    End Property

    Public ReadOnly Property ExcisionFails() As Integer
        Get
            Return counts.GetCount("ExcisionFail")
        End Get
    End Property

    Public ReadOnly Property InjectionPasses() As Integer
        Get
            Return counts.GetCount("InjectionPass")
        End Get
    End Property

    Public ReadOnly Property InjectionFails() As Integer
        Get
            Return counts.GetCount("InjectionFail")
        End Get
    End Property


    Public ReadOnly Property ImplanonInsertionPasses() As Integer
        Get
            Return counts.GetCount("ImplanonInsPass")
        End Get
    End Property

    Public ReadOnly Property ImplanonInsertionFails() As Integer
        Get
            Return counts.GetCount("ImplanonInsFail")
        End Get
    End Property

    Public ReadOnly Property ImplanonRemovalPasses() As Integer
        Get
            Return counts.GetCount("ImplanonRemPass")
        End Get
    End Property

    Public ReadOnly Property ImplanonRemovalFails() As Integer
        Get
            Return counts.GetCount("ImplanonRemFail")
        End Get
    End Property

    ''' <summary>
    ''' Counts rows with no procedure code on the trigger date; each of these also counts once in
    ''' Fail.
    ''' </summary>
    Public ReadOnly Property UnknownFails() As Integer
        Get
            Return counts.GetCount("Unspecified")
        End Get
    End Property


    ''' <summary>
    ''' Adds the two error groups to the tab, or removes them, but only after an audit and only when
    ''' a group has children. Groups are collapsed before they are added, so long error lists start
    ''' folded.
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


    'Return number of passes
    Public Overridable Function doAudit(ByVal worker As BackgroundWorker) As Integer

        ' These totals are assigned only when rows exist. With an empty AuditTable they stay zero,
        ' and AddToFinancial below still receives zeros for the counts and the income.
        Dim minSurgTotalIncome As Decimal
        Dim totalNmbrIncise As Integer
        Dim totalNmbrExcise As Integer
        Dim totalNmbrInject As Integer
        Dim totalNmbrImplanonImplant As Integer
        Dim totalNmbrImplanonRemove As Integer


        Dim a_start As Date = Now

        ' Running income for each outcome, added per procedure in the pass and fail branches
        ' below.
        Dim minSurgIncomePass As Decimal = 0
        Dim implanonIncomePass As Decimal = 0
        Dim minSurgIncomeFail As Decimal = 0
        Dim implanonIncomeFail As Decimal = 0

        ' Budget looked up by service name. A value of zero suppresses the annual budget line in
        ' the summary.
        Dim minSurgBudget As Decimal = ServiceControls.getBudget("MinorSurgery")

        Dim thismonth As String = ""


        ' Called with the trigger filter and TriggerErrors. The rest of doAudit reads only what
        ' AuditTable holds afterwards.
        FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors, "", True)

        Dim percent As Decimal
        If AuditTable.Rows.Count > 0 Then
            ' percent is one row's share of the progress bar. With 200 rows each row adds 0.5, and
            ' CInt rounds the running total for ReportProgress.
            percent = 100 / AuditTable.Rows.Count

            Dim progress As Decimal = 0

            SetStatusText("Minor Surgery and Subcut Contraception: Beginning Audit")

            a_noPatients = False

            ' Sorted by name, then by date, so patients are created and their procedures appended
            ' in a stable order.
            Dim allRows() As DataRow = AuditTable.Select("", "Surname, Forename, StartDate")

            For Each row In allRows
                ' Any exception for a row goes to the Catch below. The Catch logs it and disables
                ' the row and the patient, and the loop then goes on to the next row.
                Try
                    Dim surgDate = CDate(row("StartDate"))
                    ' ESDate drops the time of day. Every later date comparison uses .Date on both
                    ' sides, so codes match on the calendar day.
                    Dim ESDate As Date = surgDate.Date

                    Dim p As Patient = GetPatient(row)

                    thismonth = ""

                    ' Writes the English month name into the audit row. GroupbyMonth matches these
                    ' exact strings, and thismonth carries the name into AddResult.
                    If ESDate.Month = 1 Then
                        row("Month") = "January"
                    End If
                    If ESDate.Month = 2 Then
                        row("Month") = "February"
                    End If
                    If ESDate.Month = 3 Then
                        row("Month") = "March"
                    End If
                    If ESDate.Month = 4 Then
                        row("Month") = "April"
                    End If
                    If ESDate.Month = 5 Then
                        row("Month") = "May"
                    End If
                    If ESDate.Month = 6 Then
                        row("Month") = "June"
                    End If
                    If ESDate.Month = 7 Then
                        row("Month") = "July"
                    End If
                    If ESDate.Month = 8 Then
                        row("Month") = "August"
                    End If
                    If ESDate.Month = 9 Then
                        row("Month") = "September"
                    End If
                    If ESDate.Month = 10 Then
                        row("Month") = "October"
                    End If
                    If ESDate.Month = 11 Then
                        row("Month") = "November"
                    End If
                    If ESDate.Month = 12 Then
                        row("Month") = "December"
                    End If

                    thismonth = row("Month")

                    'Update status bar
                    SetStatusText("Minor Surgery and Subcut Contraception: Auditing " & p.Surname & ", " & p.Forename)

                    'Import all readcodes into temporary table for processing
                    Dim rcTable As DataTable = MainDataSet.Tables("ReadCodes").Clone

                    ' The unique key on Readcode plus StartDate makes ImportRow throw when the
                    ' same code appears again at the same timestamp. The empty Catch below drops
                    ' that repeat, so each code is kept once per timestamp. The True argument also
                    ' makes this key the table's primary key.
                    rcTable.Constraints.Add(New UniqueConstraint("Main", New DataColumn() {rcTable.Columns("Readcode"), rcTable.Columns("StartDate")}, True))

                    ' Quotes in the key are doubled so the filter expression stays valid. Only
                    ' this patient's codes are copied.
                    Dim rcRows() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & Replace(p.PatientKey, "'", "''") & "'")

                    For Each rcRow In rcRows
                        Try
                            rcTable.ImportRow(rcRow)
                        Catch ex As Exception

                        End Try
                    Next


                    Dim consentRows2ndary() As DataRow
                    Dim consentRows1ndary() As DataRow


                    Dim PrimaryDiagRows() As DataRow

                    Dim procedureRows() As DataRow
                    Dim surgeryRows() As DataRow

                    Dim procedureNode As TreeNode = Nothing

                    ' All three selections are sorted newest first, so the first in-window consent
                    ' that a loop finds is the latest one on or before the procedure date.
                    procedureRows = rcTable.Select(ReadCodes.GetWhere("Procedure"), "StartDate DESC")
                    consentRows1ndary = rcTable.Select(ReadCodes.GetWhere("Consent", 1), "StartDate DESC")
                    consentRows2ndary = rcTable.Select(ReadCodes.GetWhere("Consent", 2), "StartDate DESC")

                    ' mysProcedure holds the flag of the current procedure code. bProcedure
                    ' records whether any code matched the trigger date, and it decides whether
                    ' the path for a missing procedure runs.
                    Dim mysProcedure As Integer = 0
                    Dim bProcedure As Boolean = False
                    Dim bImplIns As Boolean = False



                    If procedureRows.Length > 0 Then
                        For Each surg In procedureRows

                            ' Procedure rows are sorted newest first, so the first insertion code
                            ' found on the trigger date sets bImplIns.
                            ' Any later insertion row then jumps to SkipImplants, which is past
                            ' the end of the loop. That ends the scan of this patient's procedure
                            ' rows for this trigger row, including any non-implant rows that would
                            ' have come after it.
                            If bImplIns = True And (surg("readCode") = "61KA." Or surg("readCode") = "7G2AG") Then
                                GoTo SkipImplants
                            End If
                            If (surg("readCode") = "61KA." Or surg("readCode") = "7G2AG") And CDate(surg("StartDate")).Date = ESDate Then
                                bImplIns = True
                            End If


                            Dim nodeDate As Date = CDate(surg("StartDate")).Date
                            ' Only procedure codes dated on the trigger day are audited for this
                            ' row; codes on other days are passed over.
                            If nodeDate = ESDate Then
                                bProcedure = True

                                ' Every matching code adds a Procedure. Two codes on the same day
                                ' give two procedures, two results and two sets of counts. The
                                ' row's Type, Procedure and Payment columns keep the values of the
                                ' last code processed.
                                Dim proc As Patient.Procedure = p.NewProcedure(nodeDate)


                                'Look for minor surgery readcode
                                mysProcedure = ReadCodes.GetFlag(surg("readCode"))
                                row("Type") = mysProcedure

                                'If [Procedure] is Injection, Incision or Excision, look for relevant part2 readcode

                                If mysProcedure >= 1 And mysProcedure <= 3 Then
                                    ' Diagnosis rows with the same flag are attached only when
                                    ' they are dated on the procedure day. Implants, flags 5 and
                                    ' 6, never reach this step, so they get no diagnosis detail.
                                    PrimaryDiagRows = rcTable.Select(ReadCodes.GetWhere("Diagnosis", mysProcedure), "StartDate DESC")

                                    If PrimaryDiagRows.Length > 0 Then
                                        For Each Diag In PrimaryDiagRows
                                            Dim diagDate As Date = CDate(Diag("StartDate")).Date
                                            If diagDate = nodeDate Then
                                                proc.AddDiag(ReadCodes.GetDescription(Diag("readcode")), Diag("Readcode"))
                                            End If
                                        Next
                                    End If

                                End If

                                ' Counts every matched procedure code, whatever its flag.
                                counts.Incriment("Procedure")

                                Dim proctype As String = ""

                                Dim consentRows() As DataRow
                                Dim discountType As String = ""

                                Dim procedureValue As Double = 0

                                Dim procedure2Type As String = ""

                                ' Setting ProcedureReadCode makes PassProcedure True for this
                                ' Procedure. The tree builders use that to show the procedure
                                ' detail in green.
                                proc.ProcedureType = mysProcedure
                                proc.ProcedureReadCode = surg("ReadCode")

                                ' Starts empty, so a flag that matches no case leaves nothing to
                                ' check, and its consent fails.
                                consentRows = New DataRow() {}

                                ' Each case sets the display name, the per-type counter, the
                                ' export name, the payment rate and the consent set. Cuts and
                                ' injections use consent flag 1, and implants use consent flag 2.
                                Select Case mysProcedure
                                    Case 1
                                        row("Procedure") = "Incision"
                                        counts.Incriment("Incision")
                                        proctype = ServNameInc
                                        discountType = ""
                                        procedureValue = PaymentCut
                                        consentRows = consentRows1ndary
                                        procedure2Type = ServNameInc
                                    Case 2
                                        row("Procedure") = "Excision"
                                        counts.Incriment("Excision")
                                        proctype = ServNameExc
                                        discountType = ""
                                        procedureValue = PaymentCut
                                        consentRows = consentRows1ndary
                                        procedure2Type = ServNameExc
                                    Case 3
                                        row("Procedure") = "Injection"
                                        counts.Incriment("Injection")
                                        proctype = ServNameInj
                                        discountType = ""
                                        procedureValue = PaymentInj
                                        consentRows = consentRows1ndary
                                        procedure2Type = ServNameInj
                                    Case 5
                                        row("Procedure") = "Subcut Contraceptive Insertion"
                                        counts.Incriment("ImplanonIns")
                                        proctype = ServNameImpIns
                                        discountType = ""
                                        consentRows = consentRows2ndary
                                        procedureValue = PaymentIUCDfit
                                        procedure2Type = "Subcut Contraceptive Insertion"
                                    Case 6
                                        row("Procedure") = "Subcut Contraceptive Removal"
                                        counts.Incriment("ImplanonRem")
                                        proctype = ServNameImpRem
                                        discountType = ""
                                        consentRows = consentRows2ndary
                                        procedureValue = PaymentCut
                                        procedure2Type = "Subcut Contraceptive Removal"
                                End Select

                                'Check Consent
                                Dim consentExistsInLastMonths = False

                                For Each consentRow In consentRows

                                    Dim consentDate As Date

                                    consentDate = CDate(consentRow("StartDate")).Date

                                    ' The window is inclusive at both ends. For a procedure on day
                                    ' D, consent on D−28 or on D passes; consent on D−29 or D+1
                                    ' does not. The first match is kept and the loop stops.
                                    If (consentDate >= ESDate.AddDays(-28)) And (consentDate <= ESDate) Then

                                        proc.ConsentDate = consentDate
                                        proc.ConsentReadCode = consentRow("Readcode")

                                        consentExistsInLastMonths = True
                                        Exit For

                                    End If
                                Next

                                If consentExistsInLastMonths Then
                                    counts.Incriment("Consent")
                                    row("Consent") = "Pass"
                                Else
                                    row("Consent") = "Fail"
                                End If

                                'Logic presumes that in minor surgery, procedure and consent are equivalent.  If consent missing, fail both
                                If consentExistsInLastMonths Then
                                    ' When YearEndAudit is set, the export is written in both
                                    ' branches with the same arguments.
                                    If YearEndAudit Then
                                        AddToExport(MainDataSet, row, proctype, "", ESDate, "0", 0, 0)
                                    End If

                                    row("Pass") = True
                                    counts.Incriment("Pass")
                                    Select Case mysProcedure
                                        Case 1
                                            counts.Incriment("IncisionPass")
                                            minSurgIncomePass = minSurgIncomePass + procedureValue
                                        Case 2
                                            counts.Incriment("ExcisionPass")
                                            minSurgIncomePass = minSurgIncomePass + procedureValue
                                        Case 3
                                            counts.Incriment("InjectionPass")
                                            minSurgIncomePass = minSurgIncomePass + procedureValue
                                        Case 5
                                            counts.Incriment("ImplanonInsPass")
                                            implanonIncomePass = implanonIncomePass + procedureValue
                                        Case 6
                                            counts.Incriment("ImplanonRemPass")
                                            implanonIncomePass = implanonIncomePass + procedureValue
                                    End Select

                                Else
                                    row("Pass") = False
                                    counts.Incriment("Fail")
                                    If YearEndAudit Then
                                        AddToExport(MainDataSet, row, proctype, "", ESDate, "0", 0, 0)
                                    End If

                                    Select Case mysProcedure
                                        Case 1
                                            counts.Incriment("IncisionFail")
                                            minSurgIncomeFail = minSurgIncomeFail + procedureValue
                                        Case 2
                                            counts.Incriment("ExcisionFail")
                                            minSurgIncomeFail = minSurgIncomeFail + procedureValue
                                        Case 3
                                            counts.Incriment("InjectionFail")
                                            minSurgIncomeFail = minSurgIncomeFail + procedureValue
                                        Case 5
                                            counts.Incriment("ImplanonInsFail")
                                            implanonIncomeFail = implanonIncomeFail + procedureValue
                                        Case 6
                                            counts.Incriment("ImplanonRemFail")
                                            implanonIncomeFail = implanonIncomeFail + procedureValue
                                    End Select
                                End If


                                ' Payment is written only when the flag matched one of the cases
                                ' above, since each of those sets a positive rate.
                                If procedureValue > 0 Then
                                    row("Payment") = procedureValue
                                End If

                                ' PassProcedure is always True on this path. AddResult then adds
                                ' the MinSurResults row with the same month and the same payment
                                ' rules.
                                AddResult(p, mysProcedure, True, consentExistsInLastMonths, ESDate, thismonth)



                            End If
                        Next
SkipImplants:
                    End If

                    ' Runs when no procedure code was dated on the trigger day. The row counts
                    ' once as Unspecified and once as Fail, gets no type counter and never counts
                    ' as a pass.
                    If Not bProcedure Then


                        'NO PROCEDURE FOUND ON DATE OF INTEREST.  Look for consent, can pass if consent given within 28d before procedure
                        counts.Incriment("Unspecified")
                        counts.Incriment("Fail")

                        ' This Procedure keeps an empty read code and type 0. It therefore shows
                        ' as not recorded, in red, and is filed under Unspecified.
                        Dim proc As Patient.Procedure = p.NewProcedure(ESDate)
                        Dim consentdate As Date
                        Dim readcode As String

                        Dim passConsent As Boolean = False

                        ' Primary consent is checked first, then secondary, and a secondary
                        ' consent replaces the primary only if it is dated later. With no primary
                        ' match, ConsentDate is still DateTime.MinValue, so any secondary consent
                        ' in the window is taken. Example: primary on D−10 and secondary on D−3
                        ' keeps D−3; secondary on D−20 keeps D−10.
                        For Each cons In consentRows1ndary

                            consentdate = CDate(cons("StartDate")).Date

                            If ((consentdate >= ESDate.AddDays(-28)) And (consentdate <= ESDate)) Then
                                proc.ConsentDate = consentdate
                                proc.ConsentReadCode = cons("ReadCode")

                                passConsent = True
                                Exit For


                            End If
                        Next


                        For Each cons In consentRows2ndary

                            consentdate = CDate(cons("StartDate")).Date

                            If ((consentdate >= ESDate.AddDays(-28)) And (consentdate <= ESDate) _
                                And (consentdate > proc.ConsentDate)) Then
                                proc.ConsentDate = consentdate
                                proc.ConsentReadCode = cons("ReadCode")

                                passConsent = True
                                Exit For

                            End If
                        Next

                        'Add procedure NOT FOUND entry to results
                        AddResult(p, 0, False, passConsent, ESDate, thismonth)

                    End If

                Catch ex As Exception
                    ' Fallback text for each field that is DBNull, so the error node always has a
                    ' label.
                    Dim surname As String = "<invalid surname>"
                    Dim forename As String = "<invalid forename>"
                    Dim dob As String = "<invalid date of birth>"
                    Dim CHI As String = "<invalid CHI number>"

                    If Not IsDBNull(row("Surname")) Then
                        surname = row("Surname")
                    End If
                    If Not IsDBNull(row("Forename")) Then
                        forename = row("Forename")
                    End If
                    If Not IsDBNull(row("DateOfBirth")) Then
                        If IsDate(row("DateOfBirth")) Then
                            dob = CDate(row("DateOfBirth")).ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(row("CHINumber")) Then
                        CHI = row("CHINumber")
                    End If

                    Dim newError As New TreeNode
                    newError.Text = surname & "; " & forename & "; DOB: " & dob & "; CHI: " & CHI

                    ' The exception message travels in the node's tag as tooltip text.
                    newError.Tag = TreeInfo.ToolTipOnly(ex.Message, "")

                    UnhandledErrors.Nodes.Add(newError)

                    ' Marking the row disabled keeps it out of GroupbyMonth, which selects only
                    ' Enabled = True rows. Disabling the Patient keeps it out of the other two
                    ' groupings.
                    row("Enabled") = False

                    ' GetPatient is called with CreateNew False, so a failing row never adds a
                    ' patient. Any error in this cleanup is ignored so that the audit loop can
                    ' continue.
                    Try
                        Dim pkey As String = ""
                        If Not IsDBNull(row("PatientKey")) Then
                            pkey = row("PatientKey")
                        End If

                        If Not pkey = "" Then
                            Dim p As Patient = GetPatient(row, False)
                            If p IsNot Nothing Then
                                p.Disable()
                            End If

                        End If
                    Catch
                    End Try



                End Try

                ' Progress also advances for rows that failed. The explicit 100 after the loop
                ' covers any rounding gap.
                progress = progress + percent
                worker.ReportProgress(CInt(progress))
            Next
            worker.ReportProgress(100)

            SetStatusText("Minor Surgery and Subcut Contraception: Audit complete!")

            ' Each type total adds passes and fails, so the income below counts every matched
            ' procedure whether or not consent was found. Example: 3 incision passes and 1
            ' incision fail give 4 × 85.24 = 340.96.
            totalNmbrIncise = counts.GetCount("IncisionPass") + counts.GetCount("IncisionFail")
            totalNmbrExcise = counts.GetCount("ExcisionPass") + counts.GetCount("ExcisionFail")
            totalNmbrInject = counts.GetCount("InjectionPass") + counts.GetCount("InjectionFail")
            totalNmbrImplanonImplant = counts.GetCount("ImplanonInsPass") + counts.GetCount("ImplanonInsFail")
            totalNmbrImplanonRemove = counts.GetCount("ImplanonRemPass") + counts.GetCount("ImplanonRemFail")
            minSurgTotalIncome = (totalNmbrIncise * PaymentCut) + (totalNmbrExcise * PaymentCut) + (totalNmbrInject * PaymentInj) + (totalNmbrImplanonImplant * PaymentIUCDfit) + (totalNmbrImplanonRemove * PaymentCut)

            output.AddSummary("Minor Surgery")

            output.AddSummary("Number of Min Surg/Subcut Contraceptive procedures during this financial year", counts.GetCount("Pass") + counts.GetCount("Fail"))

            output.AddSummary("Number of Incisions", totalNmbrIncise)
            output.AddSummary("Number of Excisions", totalNmbrExcise)
            output.AddSummary("Number of Injections", totalNmbrInject)
            output.AddSummary("Number of Subcut Contraceptive Insertions", totalNmbrImplanonImplant)
            output.AddSummary("Number of Subcut Contraceptive Removals", totalNmbrImplanonRemove)

            output.AddSummary("Number of incidents where the procedure is not specified", counts.GetCount("Unspecified"))

            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", minSurgBudget)
            ' The annual budget comparison is written only when a budget is set.
            If Not minSurgBudget = 0 Then
                output.AddAnnualBudget(minSurgTotalIncome, minSurgBudget)
            End If

        Else
            ' With no rows the bar is reset to 0 and no summary is written.
            worker.ReportProgress(0)
            SetStatusText("Minor Surgery and Subcut Contraception: Audit skipped - no patients found")
        End If

        ' Called on both paths. With no rows it receives zero counts and zero income, plus the
        ' budget that was looked up.
        AddToFinancial(MainDataSet, "Minor Surgery", totalNmbrIncise + totalNmbrExcise + totalNmbrInject + totalNmbrImplanonImplant + totalNmbrImplanonRemove, minSurgBudget, minSurgTotalIncome)
        ' Setting this lets createNodes and ToggleErrors draw the tree.
        AuditState = True

        ' Returns the sum of the five per-type pass counters, not the Pass counter.
        Return counts.GetCount("IncisionPass") + counts.GetCount("ExcisionPass") + counts.GetCount("InjectionPass") + counts.GetCount("ImplanonInsPass") + counts.GetCount("ImplanonRemPass")

    End Function
    ''' <summary>
    ''' Per-patient state built during doAudit: identity fields, plus one Procedure for each matched
    ''' procedure code or each trigger row without one. The Enabled flag, cleared by Disable, hides
    ''' the patient from all three tree groupings.
    ''' </summary>
    Protected Class Patient
        Private p_PatientKey As String
        Private p_Surname As String
        Private p_Forename As String
        Private p_DateOfBirth As DateTime
        Private p_CHInumber As String = ""
        Private p_SeenBy As String

        Private p_enabled As Boolean = True

        Private p_Procedures As New Collection(Of Procedure)

        Public ReadOnly Property PatientsProcedures() As Collection(Of Procedure)
            Get
                Return p_Procedures
            End Get
        End Property

        Public Sub New(ByVal PatientRow As DataRow)
            ' Names are lowercased before ToTitleCase because ToTitleCase leaves all-capital words
            ' unchanged. Without the lowercase step an upper-case surname would stay upper case.
            p_Surname = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PatientRow("Surname").ToString.ToLower)
            p_Forename = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PatientRow("Forename").ToString.ToLower)
            ' DateOfBirth, PatientKey and the clinician fields are cast directly, so a DBNull in
            ' any of them throws into doAudit's Catch. Only CHINumber is checked for DBNull first.
            p_DateOfBirth = PatientRow("DateOfBirth")

            If Not IsDBNull(PatientRow("CHINumber")) Then
                p_CHInumber = PatientRow("CHINumber")
            End If

            p_PatientKey = PatientRow("PatientKey")

            ' SeenBy is the code alone when the name is empty. Otherwise it is the name followed
            ' by the code in brackets, for example "N (C)".
            Dim code As String = PatientRow("SeenByClinicianCode")
            Dim name As String = PatientRow("SeenByName")
            If name = "" Then
                p_SeenBy = code
            Else
                p_SeenBy = name & " (" & code & ")"
            End If

        End Sub

        Public ReadOnly Property PatientKey() As String
            Get
                Return p_PatientKey
            End Get
        End Property

        Public ReadOnly Property Surname() As String
            Get
                Return p_Surname
            End Get
        End Property

        Public ReadOnly Property Forename() As String
            Get
                Return p_Forename
            End Get
        End Property

        Public ReadOnly Property DateOfBirth() As Date
            Get
                Return p_DateOfBirth
            End Get
        End Property

        Public ReadOnly Property SeenBy() As String
            Get
                Return p_SeenBy
            End Get
        End Property

        Public Sub Disable()
            p_enabled = False
        End Sub

        Public ReadOnly Property Enabled() As Boolean
            Get
                Return p_enabled
            End Get
        End Property

        ''' <summary>
        ''' Appends the new Procedure and returns it so the caller can fill it in. The collection
        ''' keeps audit order.
        ''' </summary>
        Public Function NewProcedure(ByVal ProcedureDate As DateTime) As Procedure
            Dim newP As New Procedure(ProcedureDate)
            p_Procedures.Add(newP)
            Return newP
        End Function

        ''' <summary>
        ''' Builds a new node tree on every read. The main node is tagged with TreeInfo. Each
        ''' procedure gets a child, green when both procedure and consent pass and red otherwise,
        ''' with procedure and consent detail nodes below it. Because the tree is rebuilt on each
        ''' read, changes made to a returned node are not kept.
        ''' </summary>
        Public ReadOnly Property PatientNode() As TreeNode
            Get
                Dim thisNode As New TreeNode

                If p_CHInumber = "" Then
                    thisNode.Text = p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy")
                Else
                    thisNode.Text = p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & p_CHInumber
                End If

                thisNode.ForeColor = Color.BlueViolet

                Dim nInfo As New TreeInfo(p_Surname, p_Forename, p_DateOfBirth, p_CHInumber, p_PatientKey, "Minor Surgery")

                thisNode.Tag = nInfo
                nInfo.IsMainNode = True
                nInfo.AllowDebug = True
                nInfo.AllowForceClaim = False

                nInfo.ToolTipTitle = p_Surname & ", " & p_Forename

                For Each proc As Procedure In p_Procedures
                    Dim icon As TreeIcon = Nothing
                    Dim passProc As Boolean = False

                    Dim surgNode As TreeNode

                    Dim surgDate As String = " - "

                    ' The two branches differ only in colour.
                    If proc.PassConsent And proc.PassProcedure Then
                        surgNode = addNode(thisNode, icon.NoIssues, proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & proc.ProcedureName, "", "", Color.DarkGreen, Nothing)
                    Else
                        surgNode = addNode(thisNode, icon.NoIssues, proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & proc.ProcedureName, "", "", Color.Red, Nothing)
                    End If

                    If proc.PassProcedure Then
                        ' AddDiagNodes hangs the matched diagnosis codes under the procedure
                        ' detail node.
                        proc.AddDiagNodes(addNode(surgNode, icon.NoIssues, proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & proc.NodeText, "Read code: " & proc.ProcedureReadCode, "Procedure", Color.DarkGreen, Nothing))
                        passProc = True
                    Else
                        addNode(surgNode, icon.NoIssues, proc.NodeText, "Procedure type not recorded on date of E.S. Commenced", "Procedure", Color.Red, Nothing)
                    End If

                    If proc.PassConsent Then
                        addNode(surgNode, icon.NoIssues, proc.ConsentDate.ToString("dd/MM/yyyy") & " - Consent", "Read code: " & proc.ConsentReadCode, "Consent", Color.DarkGreen, Nothing)
                    Else
                        addNode(surgNode, icon.NoIssues, "Consent not recorded", "Not recorded during 28 days prior to procedure", "Consent", Color.Red, Nothing)
                    End If

                Next


                Return thisNode

            End Get
        End Property


        ''' <summary>
        ''' Builds one flat node per procedure, labelled with its date and the patient's details,
        ''' and files it under the group node for its ProcedureType. Type 0 from the path with no
        ''' procedure code, and any other unlisted value, go under UnspecifiedNode.
        ''' </summary>
        Public Sub AddProcedureNodes(ByVal IncisionNode As TreeNode, ByVal ExcisionNode As TreeNode, ByVal InjectionNode As TreeNode, ByVal ImplanonInsertionNode As TreeNode, ByVal ImplanonRemovalNode As TreeNode, ByVal UnspecifiedNode As TreeNode)


            For Each proc As Procedure In p_Procedures

                Dim thisNode As New TreeNode

                If p_CHInumber = "" Then
                    thisNode.Text = proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy")
                Else
                    thisNode.Text = proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & p_CHInumber
                End If

                thisNode.ForeColor = Color.BlueViolet

                Dim nInfo As New TreeInfo(p_Surname, p_Forename, p_DateOfBirth, p_CHInumber, p_PatientKey, "Minor Surgery / Implanon")

                thisNode.Tag = nInfo
                nInfo.IsMainNode = True
                nInfo.AllowDebug = True
                nInfo.AllowForceClaim = False

                nInfo.ToolTipTitle = p_Surname & ", " & p_Forename


                ' Both branches set image 0, so the icon is the same whatever the outcome.
                If proc.PassProcedure And proc.PassConsent Then
                    thisNode.ImageIndex = 0
                    thisNode.SelectedImageIndex = 0
                Else
                    thisNode.ImageIndex = 0
                    thisNode.SelectedImageIndex = 0
                End If

                If proc.PassProcedure Then
                    proc.AddDiagNodes(addNode(thisNode, Nothing, proc.ProcedureDate.ToString("dd/MM/yyyy") & " - " & proc.NodeText, "Read code: " & proc.ProcedureReadCode, "Procedure", Color.DarkGreen, Nothing))
                Else
                    addNode(thisNode, Nothing, proc.NodeText, "Not recorded on date of E.S. Commenced", "Procedure", Color.Red, Nothing)
                End If

                If proc.PassConsent Then
                    addNode(thisNode, Nothing, proc.ConsentDate.ToString("dd/MM/yyyy") & " - Consent", "Read code: " & proc.ConsentReadCode, "Consent", Color.DarkGreen, Nothing)
                Else
                    addNode(thisNode, Nothing, "Consent not recorded", "Not recorded during 28 days prior to procedure", "Consent", Color.Red, Nothing)
                End If


                Select Case proc.ProcedureType
                    Case 1
                        IncisionNode.Nodes.Add(thisNode)
                    Case 2
                        ExcisionNode.Nodes.Add(thisNode)
                    Case 3
                        InjectionNode.Nodes.Add(thisNode)
                    Case 5
                        ImplanonInsertionNode.Nodes.Add(thisNode)
                    Case 6
                        ImplanonRemovalNode.Nodes.Add(thisNode)
                    Case Else
                        UnspecifiedNode.Nodes.Add(thisNode)
                End Select


            Next
        End Sub


        ''' <summary>
        ''' One audited event: its date, the procedure code and flag, the consent code and date, and
        ''' the matched diagnoses. Pass state is derived from whether the codes were set; it is not
        ''' stored separately.
        ''' </summary>
        Public Class Procedure

            Private p_StartDate As DateTime = Nothing

            Private p_ReadCode As String = ""
            ''' <summary>
            ''' An Integer set to Nothing is 0, which ProcedureName and NodeText report as
            ''' unspecified.
            ''' </summary>
            Private p_Type As Integer = Nothing
            Private p_Diags As New Collection(Of Diagnosis)

            Private c_ReadCode As String = ""
            ''' <summary>
            ''' Stays DateTime.MinValue until a consent is matched. The path with no procedure code
            ''' compares secondary consents against it.
            ''' </summary>
            Private c_StartDate As DateTime = Nothing


            Public Sub New(ByVal ESdate As DateTime)
                p_StartDate = ESdate
            End Sub

            Public Property ProcedureReadCode() As String
                Get
                    Return p_ReadCode
                End Get
                Set(ByVal value As String)
                    p_ReadCode = value
                End Set
            End Property

            Public Property ProcedureType() As Integer
                Get
                    Return p_Type
                End Get
                Set(ByVal value As Integer)
                    p_Type = value
                End Set
            End Property

            ''' <summary>
            ''' Short label used in the patient tree; NodeText below gives the detail line. Both
            ''' fall back to a default for any type outside 1, 2, 3, 5 and 6.
            ''' </summary>
            Public ReadOnly Property ProcedureName() As String
                Get

                    Select Case p_Type
                        Case 1
                            Return "Incision"
                        Case 2
                            Return "Excision"
                        Case 3
                            Return "Injection"
                        Case 5
                            Return "Subcut Contraceptive Insertion"
                        Case 6
                            Return "Subcut Contraceptive Removal"
                    End Select
                    Return "Unspecified"
                End Get
            End Property

            Public ReadOnly Property NodeText() As String
                Get

                    Select Case p_Type
                        Case 1
                            Return "Minor surgery done - Incision"
                        Case 2
                            Return "Minor surgery done - Excision"
                        Case 3
                            Return "Minor surgery done - Injection"
                        Case 5
                            Return "Subcut Contraceptive Insertion"
                        Case 6
                            Return "Subcut Contraceptive Removal"
                    End Select
                    Return "Procedure not recorded"
                End Get
            End Property

            Public Property ConsentReadCode() As String
                Get
                    Return c_ReadCode
                End Get
                Set(ByVal value As String)
                    c_ReadCode = value
                End Set
            End Property

            Public Property ConsentDate() As DateTime
                Get
                    Return c_StartDate
                End Get
                Set(ByVal value As DateTime)
                    c_StartDate = value
                End Set
            End Property

            ''' <summary>
            ''' True once a procedure code has been set. The path with no procedure code never sets
            ''' one, so there it always reads False.
            ''' </summary>
            Public ReadOnly Property PassProcedure() As Boolean
                Get
                    If Not p_ReadCode = "" Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
            End Property

            ''' <summary>
            ''' True once a consent code has been set, whatever ConsentDate holds.
            ''' </summary>
            Public ReadOnly Property PassConsent() As Boolean
                Get
                    If Not c_ReadCode = "" Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
            End Property

            Public ReadOnly Property ProcedureDate() As Date
                Get
                    Return p_StartDate
                End Get
            End Property


            Public Sub AddDiagNodes(ByVal ParentNode As TreeNode)
                For Each diag As Diagnosis In p_Diags
                    ' One grey child per diagnosis, with the code in its tooltip text.
                    addNode(ParentNode, Nothing, diag.Description, "Read code: " & diag.ReadCode, "", Color.DarkGray, Nothing)
                Next
            End Sub

            Public Sub AddDiag(ByVal Description As String, ByVal Readcode As String)
                p_Diags.Add(New Diagnosis(Description, Readcode))
            End Sub


            ''' <summary>
            ''' Pair of description and code, set once in the constructor.
            ''' </summary>
            Private Class Diagnosis
                Dim d_Description As String
                Dim d_ReadCode As String

                Public Sub New(ByVal Description As String, ByVal ReadCode As String)
                    d_Description = Description
                    d_ReadCode = ReadCode
                End Sub

                Public ReadOnly Property Description() As String
                    Get
                        Return d_Description
                    End Get
                End Property

                Public ReadOnly Property ReadCode() As String
                    Get
                        Return d_ReadCode
                    End Get
                End Property
            End Class

        End Class

    End Class

    ''' <summary>
    ''' doAudit fills both; the grouping methods read MinSur_Patients. Neither is cleared anywhere
    ''' in this class.
    ''' </summary>
    Protected MinSur_Patients As New Collection(Of Patient)
    Protected MinSurResults As New DataTable

    ''' <summary>
    ''' Adds one MinSurResults row. Pass needs both procedure and consent. Payment follows the
    ''' flag's rate even when the result fails, and an unknown flag gets "Procedure unknown" with
    ''' payment 0. Example: flag 3 without consent gives Pass False, Consent "Fail" and Payment
    ''' 42.62.
    ''' </summary>
    Private Sub AddResult(ByVal p As Patient, ByVal ProcedureID As Integer, ByVal PassProcedure As Boolean, ByVal PassConsent As Boolean, ByVal ESDate As Date, ByVal Month As String)

        Dim pRow As DataRow = MinSurResults.NewRow

        pRow("PatientKey") = p.PatientKey

        pRow("Surname") = p.Surname
        pRow("Forename") = p.Forename
        pRow("DateOfBirth") = p.DateOfBirth
        pRow("SeenBy") = p.SeenBy
        pRow("StartDate") = ESDate
        pRow("Pass") = (PassProcedure And PassConsent)
        pRow("Month") = Month

        If PassConsent Then
            pRow("Consent") = "Pass"
        Else
            pRow("Consent") = "Fail"
        End If

        Select Case ProcedureID
            Case 1
                pRow("Procedure") = "Incision"
                pRow("Payment") = PaymentCut
            Case 2
                pRow("Procedure") = "Excision"
                pRow("Payment") = PaymentCut
            Case 3
                pRow("Procedure") = "Injection"
                pRow("Payment") = PaymentInj
            Case 5
                pRow("Procedure") = "Subcut Contraceptive Insertion"
                pRow("Payment") = PaymentIUCDfit
            Case 6
                pRow("Procedure") = "Subcut Contraceptive Removal"
                pRow("Payment") = PaymentCut
            Case Else
                pRow("Procedure") = "Procedure unknown"
                pRow("Payment") = 0

        End Select

        MinSurResults.Rows.Add(pRow)


    End Sub

    ''' <summary>
    ''' Opens the payment report bound to AuditTable, not MinSurResults, and supplies the practice
    ''' and audit-period values as report parameters. Show opens the dialog without blocking the
    ''' caller.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnList.Click, menuList.Click

        Dim ReportDialog As New Reports
        Dim CustomReport As New hi_MinorSurgeryPayment
        ReportDialog.Text = "EScro SV - Minor Surgery Patient List Report"

        ReportDialog.CrystalReportViewer1.ReportSource = CustomReport

        CustomReport.SetDataSource(AuditTable)

        CustomReport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        CustomReport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        CustomReport.ParameterFields("AuditStart").CurrentValues.AddValue(AuditStart)
        CustomReport.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        ReportDialog.Show()

    End Sub

    Public Sub createNodes()
        ' Rebuilds the tree from scratch for the checked grouping, then adds the error groups when
        ' the error menu item is checked. ToggleErrors adds and removes those groups without a
        ' rebuild.
        If AuditState = True Then

            Tab.clearTree()

            If radioBtnByProcedure.Checked = True Then
                Me.GroupByProcedure()
            End If

            If radioBtnFullList.Checked = True Then
                Me.GroupByPatient()
            End If

            If radioBtnByMonth.Checked = True Then
                Me.GroupbyMonth()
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
    ''' Leaves out disabled patients. Patient nodes follow MinSur_Patients order, which comes from
    ''' the sorted audit rows.
    ''' </summary>
    Private Sub GroupByPatient()
        Dim allPatients As New TreeNode("All patients")
        For Each p As Patient In MinSur_Patients
            If p.Enabled Then
                allPatients.Nodes.Add(p.PatientNode)
            End If
        Next
        allPatients.Expand()
        Tab.addNode(allPatients)
    End Sub

    Private Sub GroupByProcedure()
        ' Heading numbers come from the counters set during doAudit, not from counting the child
        ' nodes.
        Dim excisionNode As New TreeNode("Excisions (" & counts.GetCount("Excision") & ")")
        Dim incisionNode As New TreeNode("Incisions (" & counts.GetCount("Incision") & ")")
        Dim injectionNode As New TreeNode("Injections (" & counts.GetCount("Injection") & ")")
        Dim ImplanonInsertionNode As New TreeNode("Subcut Contraceptive Insertion (" & counts.GetCount("ImplanonIns") & ")")
        Dim ImplanonRemovalNode As New TreeNode("Subcut Contraceptive Removal (" & counts.GetCount("ImplanonRem") & ")")
        Dim unspecifiedNode As New TreeNode("Unspecified (" & counts.GetCount("Unspecified") & ")")

        For Each p As Patient In MinSur_Patients
            If p.Enabled Then
                p.AddProcedureNodes(incisionNode, excisionNode, injectionNode, ImplanonInsertionNode, ImplanonRemovalNode, unspecifiedNode)
            End If
        Next

        ' Empty groups are not added to the tab.
        If incisionNode.Nodes.Count > 0 Then
            Tab.addNode(incisionNode)
        End If

        If excisionNode.Nodes.Count > 0 Then
            Tab.addNode(excisionNode)
        End If

        If injectionNode.Nodes.Count > 0 Then
            Tab.addNode(injectionNode)
        End If

        If ImplanonInsertionNode.Nodes.Count > 0 Then
            Tab.addNode(ImplanonInsertionNode)
        End If

        If ImplanonRemovalNode.Nodes.Count > 0 Then
            Tab.addNode(ImplanonRemovalNode)
        End If

        If unspecifiedNode.Nodes.Count > 0 Then
            Tab.addNode(unspecifiedNode)
        End If

    End Sub

    ''' <summary>
    ''' Groups patient nodes by the month name that doAudit wrote into each audit row. A patient
    ''' with enabled rows in several months gets a fresh copy of their full node, with all of their
    ''' procedures, under each of those months.
    ''' </summary>
    Private Sub GroupbyMonth()

        Dim Aprilnode As New TreeNode("April")
        Dim Maynode As New TreeNode("May")
        Dim Junenode As New TreeNode("June")
        Dim Julynode As New TreeNode("July")
        Dim Augustnode As New TreeNode("August")
        Dim Septembernode As New TreeNode("September")
        Dim Octobernode As New TreeNode("October")
        Dim Novembernode As New TreeNode("November")
        Dim Decembernode As New TreeNode("December")
        Dim Januarynode As New TreeNode("January")
        Dim Februarynode As New TreeNode("February")
        Dim Marchnode As New TreeNode("March")
        Dim UNKNOWNnode As New TreeNode("Unknown")

        ' Only rows still enabled after the audit are grouped. The sort keeps patients in
        ' alphabetical order within each month.
        Dim rows() As DataRow = AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")

        Dim p As Patient
        Dim monthNode As TreeNode = Nothing
        Dim Node As TreeNode

        For Each row In rows

            ' Finds the Patient built for this key during doAudit.
            p = GetPatient(row)

            Node = getPatientNode(p.PatientKey)

            Dim Month As String


            If Not IsDBNull(row("Month")) Then


                Select Case row("Month")

                    Case "April"
                        monthNode = Aprilnode
                    Case "May"
                        monthNode = Maynode
                    Case "June"
                        monthNode = Junenode
                    Case "July"
                        monthNode = Julynode
                    Case "August"
                        monthNode = Augustnode
                    Case "September"
                        monthNode = Septembernode
                    Case "October"
                        monthNode = Octobernode
                    Case "November"
                        monthNode = Novembernode
                    Case "December"
                        monthNode = Decembernode
                    Case "January"
                        monthNode = Januarynode
                    Case "February"
                        monthNode = Februarynode
                    Case "March"
                        monthNode = Marchnode
                    Case Else

                End Select


                ' Patients whose node has no procedure children are skipped.
                If Node.Nodes.Count > 0 Then
                    monthNode.Nodes.Add(Node)
                End If
                monthNode.Collapse()

            End If

        Next

        ' Months are added from April to March, the order of the financial year named in the
        ' summary. Empty months are left out.
        Dim parent As New TreeNode("Months of Activity")

        If Aprilnode.Nodes.Count > 0 Then
            parent.Nodes.Add(Aprilnode)
        End If
        If Maynode.Nodes.Count > 0 Then
            parent.Nodes.Add(Maynode)
        End If
        If Junenode.Nodes.Count > 0 Then
            parent.Nodes.Add(Junenode)
        End If
        If Julynode.Nodes.Count > 0 Then
            parent.Nodes.Add(Julynode)
        End If
        If Augustnode.Nodes.Count > 0 Then
            parent.Nodes.Add(Augustnode)
        End If
        If Septembernode.Nodes.Count > 0 Then
            parent.Nodes.Add(Septembernode)
        End If
        If Octobernode.Nodes.Count > 0 Then
            parent.Nodes.Add(Octobernode)
        End If
        If Novembernode.Nodes.Count > 0 Then
            parent.Nodes.Add(Novembernode)
        End If
        If Decembernode.Nodes.Count > 0 Then
            parent.Nodes.Add(Decembernode)
        End If
        If Januarynode.Nodes.Count > 0 Then
            parent.Nodes.Add(Januarynode)
        End If
        If Februarynode.Nodes.Count > 0 Then
            parent.Nodes.Add(Februarynode)
        End If
        If Marchnode.Nodes.Count > 0 Then
            parent.Nodes.Add(Marchnode)
        End If

        If parent.Nodes.Count > 0 Then
            parent.Expand()
            Tab.addNode(parent)
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set. The Checked
    ''' test makes createNodes run only once per switch.
    ''' </summary>
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnByProcedure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByProcedure.CheckedChanged
        If radioBtnByProcedure.Checked Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnByMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByMonth.CheckedChanged
        If radioBtnByMonth.Checked Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' Registers each audit row for the key with the debug helper, by calendar date and read code.
    ''' It then writes the results into MainDataSet's Debug table. The key is quote-escaped for the
    ''' filter, and a key with no rows does nothing.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientkey As String)
        Dim a_start As Date = Now


        Dim patRows() As DataRow = AuditTable.Select("PatientKey = '" & Replace(patientkey, "'", "''") & "'")
        Dim thisKey As Date

        Dim dbgPatient As ServiceDebug.DebugPatient
        If patRows.Length > 0 Then
            For Each row In patRows
                thisKey = CDate(row("StartDate")).Date

                Dim rCode As String = row("Readcode")

                dbgPatient = MinorSurgDebug.addPatient(patientkey, thisKey, rCode)
            Next
            MinorSurgDebug.fillTable(patientkey, MainDataSet.Tables("Debug"), False)

        End If



    End Sub

End Class
