Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports EScroSVNew.SVToolMain

Public Class hi_DrugMisuse

#Region "Global Variables"

    ''' <summary>
    ''' New expanded tree list to be included in the tree under the exclusions node
    ''' </summary>
    ''' <remarks></remarks>
    Private TreeExclude As New TreeNode
    ''' <summary>
    ''' These error groups are filled during the audit. They appear only when the error menu is
    ''' ticked.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    Private HasFails As Boolean = False

    ''' <summary>
    ''' Read code list - used to hold all readcodes and triggers used within the audit
    ''' </summary>
    ''' <remarks></remarks>
    Protected readcodes As New EScroSVNew.readCodeList

    ''' <summary>
    ''' Output display - manages the information that is displayed on the summary page
    ''' </summary>
    ''' <remarks></remarks>
    Protected output As New EScroSVNew.outputDisplay

    ''' <summary>
    ''' The first checkup date - used once audit is completed
    ''' </summary>
    ''' <remarks></remarks>
    Private firstCheckupDate As Date

    ''' <summary>
    ''' Stores the count of values
    ''' </summary>
    ''' <remarks></remarks>
    Protected counts As New EScroSVNew.CountObject("passed", "failed", "onReg", "passSMR24", "exclusions", "passHepB", "passManPlan", "passManReview")

    ''' <summary>
    ''' Sets to true when an audit has been run on the dataset
    ''' This will be used once the list of patients has been amended to make sure only 
    ''' treenodes are being removed that have been added
    ''' </summary>
    ''' <remarks></remarks>
    Private AuditState As Boolean

    ''' <summary>
    ''' Defines the payment for this service
    ''' </summary>
    ''' <remarks></remarks>
    Const Payment As Double = 372.94


    ''' <summary>
    ''' Defines the treeview tab to show in the summary page
    ''' </summary>
    ''' <remarks></remarks>
    Private Tab As EScroSVNew.ServiceTab

    ''' <summary>
    ''' Defines the node created by the audit (if required for debugging)
    ''' </summary>
    ''' <remarks></remarks>
    Private nodes As New EScroSVNew.ServiceNodes

    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton

    ''' <summary>
    ''' Holds a reference to the main dataset created within the readcodes class
    ''' </summary>
    ''' <remarks></remarks>
    Protected MainDataSet As DataSet

    ''' <summary>
    ''' Holds the audit patients that have been seected to audit by the system
    ''' </summary>
    ''' <remarks></remarks>
    Protected AuditTable As DataTable

    ''' <summary>
    ''' Holds a link to the error menu
    ''' </summary>
    ''' <remarks></remarks>
    Private errorMenu As ToolStripMenuItem

    Private WithEvents btnFails As New Button
    Private WithEvents btnPayment As New Button

    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' The dropdown items use the same click handlers as the report buttons.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Drug Misuse", Nothing, menuPayment, menuFails)

    ''' <summary>
    ''' Collects the per-patient events that DebugPatient writes to the Debug table.
    ''' </summary>
    Private drugMisuseDebug As New EScroSVNew.ServiceDebug("DrugMisuse")
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property
#End Region

#Region "Inialisation"

    ''' <summary>
    ''' Prepare the Drug Misuse service ready for an audit to be run
    ''' </summary>
    ''' <param name="source">Reference to the dataset to audit</param>
    ''' <param name="destTable"></param>
    ''' <param name="treeImages">Image list used by the treeview</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        ' create dataset from readcodes list
        MainDataSet = source

        ' Clone copies only the columns. Rows are added later by FillPatients.
        AuditTable = destTable.Clone

        errorMenu = errors

        ' prepare the tab
        Tab = New EScroSVNew.ServiceTab("Drug Misuse", treeImages)


        ' setup search triggers and codes in each category
        readcodes.AddTrigger("9k5..")

        ' GetFlag reads these flags during the audit: 1 marks the start of the service and 2 marks
        ' the stop.
        readcodes.Add("service", "start", 1, "9k5..")
        readcodes.Add("service", "stop", 2, "9k50.")


        ' All Hep B codes share flag 0. Any one of them recorded in the window passes the check.
        readcodes.Add("HepB", "Fully immunised", 0, "68N1.")
        readcodes.Add("HepB", "Immunisation declined", 0, "8I3r.")
        readcodes.Add("HepB", "No consent for any immunisations", 0, "68N6.")


        readcodes.Add("HepB", "Immunisation offered", 0, "68N3.")

        'ManPlanAgreed – Agreed
        readcodes.Add("ManPlanAgreed", "agreed", 0, "9HC2.")
        'ManPlanReviewed – Reviewed
        readcodes.Add("ManPlanReviewed", "", 0, "9HC3.")

        radioBtnByPass.Text = "Pass/Fail"
        ' The Pass/Fail view is the default.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"

        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList)

        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"

        Tab.AddReportButtons(btnPayment, btnFails)
    End Sub

#End Region

#Region "Get results"

    ''' <summary>
    ''' Accesss Tab page
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        output.render(Tab)
    End Sub

    ''' <summary>
    ''' Returns the list of triggers applied to the audit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetTriggers() As String()
        Get
            Return readcodes.GetTriggers(0)
        End Get
    End Property

    ''' <summary>
    ''' Returns the list of all read codes used within the audit
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property GetReadCodes() As String()
        Get
            Return readcodes.GetReadCodes()
        End Get
    End Property

    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    ''' <summary>
    ''' Returns the total number of patients that originally met the claim criteria
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Claims() As Integer
        Get
            Return counts.GetCount("Passed")
        End Get
    End Property

    ''' <summary>
    ''' Returns the fail count for this audit, based on the original criteria, 
    ''' ie. they met all critera except for the follow up six months later
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Fails() As Integer
        Get
            Return counts.GetCount("Failed")
        End Get
    End Property

    Public Sub ToggleErrors(ByVal state As Boolean)
        ' This works only after an audit. Empty error groups are never added to the tree.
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

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' This guard stops the Drug Misuse menu from being added twice when it is called again.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub
#End Region

#Region "Audit"

    ''' <summary>
    ''' Gets the database, loops through recordset looking for patients who meet criteria
    ''' Normally over ridden when creating a new service
    ''' </summary>
    ''' <param name="worker">background worker thread, reports progress of audit and allows cancel actions to be processed</param>
    ''' <returns>Integer - number of patients who passed criteria</returns>
    ''' <remarks></remarks>
    Public Overloads Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer

        Dim started As DateTime = Now

        ' setup progress reporting
        Dim percent, progress As Decimal

        Dim budget As Decimal
        Dim totalIncome As Decimal

        budget = EScroSVNew.SVToolMain.ServiceControls.getBudget("DrugMisuse")


        ' AuditTable starts with no rows. This call fills it with the patients who have a trigger
        ' code, and problem rows go under TriggerErrors.
        FillPatients(AuditTable, readcodes.GetTriggerWhere, MainDataSet, worker, False, TriggerErrors, "", False)

        ' if no patients found then don't do anything else except state that a full audit has run
        If AuditTable.Rows.Count > 0 Then

            ' calculate perecntage change based on number of rows.
            percent = 100 / AuditTable.Rows.Count
            ' For example, 8 patients give 12.5 per patient. The sum is passed to ReportProgress
            ' as a whole number.
            progress = 0

            'reset cancel and progress
            worker.ReportProgress(0)

            SetStatusText("Drug Misuse: Starting Audit")
            ' This stays True when FillPatients returned no rows.
            a_noPatients = False

            For Each row As DataRow In AuditTable.Rows

                ' patients who pass all criteria
                Try

                    Dim onReg As Boolean = True
                    Dim Points As Integer = 0


                    Dim resultDate As Date = Nothing

                    Dim priorTx As Boolean = False

                    '' setup failed flags
                    Dim failed As String = ""


                    ' holds current patient
                    Dim Surname As String = StrConv(row.Item("Surname"), 3)
                    Dim Forename As String = StrConv(row.Item("Forename"), 3)
                    Dim DOB As Date = row.Item("DateOfBirth")

                    Dim CHINumber As String = ""
                    If Not IsDBNull(row.Item("CHINumber")) Then
                        CHINumber = row.Item("CHINumber")
                    End If

                    ' get claim date
                    Dim ClaimDate As Date = row.Item("StartDate")

                    Dim readcode As String = row.Item("Readcode")
                    Dim patientKey As String = row.Item("PatientKey")

                    SetStatusText("Drug Misuse: Auditing " & Surname & ", " & Forename)

                    '' add tree root for patient details
                    Dim node As New TreeNode
                    node.ForeColor = Color.BlueViolet

                    Dim nodeInfo As New EScroSVNew.TreeInfo(Surname, Forename, DOB, CHINumber, patientKey, "Drug Misuse")
                    node.Tag = nodeInfo
                    nodeInfo.IsMainNode = True
                    nodeInfo.AllowDebug = True
                    nodeInfo.ToolTipTitle = Surname & ", " & Forename

                    '' create a clone of the readcodes table and then select all the exclusion rows to check the date
                    Dim readLinks As DataTable
                    ' Clone gives an empty table with the same columns. Only this patient's codes
                    ' are copied in, so every later Select works on one patient.
                    readLinks = MainDataSet.Tables("ReadCodes").Clone

                    Dim readsource() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                    For Each rclink As DataRow In readsource
                        readLinks.ImportRow(rclink)
                    Next

                    ' get latest enhanced service code for patient
                    Dim readsubset() As DataRow = readLinks.Select(readcodes.GetWhere("service"), "StartDate DESC, ReadCode")
                    Dim stopDate As Date = Nothing
                    Dim stopCode As String = ""
                    Dim elegible As Boolean = True

                    '' loop through readcodes array.
                    '' flag = 1 = Start code
                    '' flag = 2 = stop code
                    For Each readlink As DataRow In readsubset
                        Dim codeDate As Date = readlink.Item("StartDate")
                        Dim justDateRL As Date = codeDate.Date
                        Dim flag As Integer = readcodes.GetFlag(readlink.Item("ReadCode"))

                        If flag = 1 Then
                            ' set baseline date at date of enhanced service
                            If justDateRL < ClaimDate Then ClaimDate = justDateRL

                        Else

                            ' get most recent transfer out date
                            ' then end loop
                            If justDateRL > ClaimDate Then
                                stopDate = justDateRL
                                stopCode = readlink.Item("ReadCode")
                                elegible = False
                            Else
                                Exit For
                            End If
                        End If
                    Next

                    ' Uses ClaimDate after it has been moved back to the earliest start code.
                    node.Text = nodeInfo.NodeText(ClaimDate, "")

                    ' Patients with no stop code after their start are counted on the register. A
                    ' stop before the start of the year removes the patient from the audit. A stop
                    ' inside the year keeps the patient in the audit, with a note on the tree.
                    If elegible Then
                        counts.Incriment("OnReg")
                    ElseIf stopDate < EScroSVNew.SVToolMain.startOfYear Then
                        '' Patient has left practice before the start of the financial period
                        onReg = False
                    Else
                        ' patient has left practice and returned since left practice
                        addNode(node, TreeIcon.None, stopDate.ToString("dd/MM/yyyy") & " Enhanced service complete", "Read code: " & stopCode, "Enhanced Service Complete", Color.DarkGreen, Nothing)

                    End If


                    '' begin audit if on register, active patient and if failed then set Resultant failed reason
                    If onReg = True Then

                        '' get the last valid result, or audit end date
                        '' then pass these values to the exists function
                        Dim windowEnd As Date
                        Dim Result As ExistsResult

                        ' resultDate is never assigned above, so the window always ends at
                        ' AuditEnd. This holds even for a patient whose stop code falls inside the
                        ' year.
                        If resultDate = Nothing Then windowEnd = AuditEnd Else windowEnd = resultDate

                        '' Audit the HepB status
                        Result = DoExistsAudit(True, readLinks, node, readcodes.GetWhere("HepB"), "Hep B status", ClaimDate, windowEnd, False)
                        If Result.pass Then
                            Points += 1
                            counts.Incriment("passHepB")
                            row.Item("HepB") = "Pass"
                        Else
                            failed &= vbNewLine & "     Hep B immunisation status"
                            row.Item("HepB") = "Fail"

                            addToFails(MainDataSet, "Drug Misuse", "Hep B status", Result.failreason, row)
                        End If

                        '' audit that a management plan has been agreed 
                        Result = DoExistsAudit(True, readLinks, node, readcodes.GetWhere("ManPlanAgreed"), "Management Plan", ClaimDate, windowEnd, False)
                        If Result.pass Then
                            Dim reviewsList As String = ""

                            ' if current year is after the anniversary date then make sure its pointed out in the report
                            If Result.resultDate < EScroSVNew.SVToolMain.startOfYear Then
                                reviewsList = "2 management plan reviews are required in the current financial year"
                            Else
                                reviewsList = "2 management plan reviews are required in the current financial year" & _
                                              " after the initial management plan was agreed." & vbNewLine & _
                                              "Management plan agreed on " & Result.resultDate.ToString("dd/MM/yyyy")
                            End If

                            Points += 1
                            row.Item("ManPlanAgreed") = "Pass"
                            counts.Incriment("passManPlan")

                            ' look for the review
                            ' counter required if a review is made more than once every 6 months. this ensures the management plans review only counts once in a 6 month cycle
                            Dim reviewCount As Integer = 0
                            ' Reused for review codes, sorted oldest first, which the same-day
                            ' check below relies on.
                            readsubset = readLinks.Select(readcodes.GetWhere("ManPlanReviewed"), "StartDate")

                            ' only review dates after the date the management plan WAS agreed providing it was in the current FY
                            Dim FirstReview As Date
                            ' Reviews only count from the day after the plan was agreed, or from
                            ' the start of the year if the plan was agreed in an earlier year. If
                            ' the plan was agreed 10 days into the year, reviews count from day
                            ' 11. Together with the filter below, every counted review falls after
                            ' the agreement date.
                            If Result.resultDate >= EScroSVNew.SVToolMain.startOfYear Then FirstReview = Result.resultDate.AddDays(1) Else FirstReview = EScroSVNew.SVToolMain.startOfYear

                            Dim initialDate As Date = Nothing
                            Dim initialCode As String = ""
                            Dim secondDate As Date = Nothing
                            Dim secondCode As String = ""
                            Dim testDate As Date = Nothing
                            Dim reviewNodes As New Collection(Of TreeNode)

                            If readsubset.Length > 0 Then

                                ' loop through reviews and anything that occurs after the end of the trigger period but before the end of the audit
                                ' then they are extra reviews to be added

                                For Each readlink As DataRow In readsubset

                                    Dim reviewDate As Date = CDate(readlink.Item("StartDate")).Date
                                    If (reviewDate >= FirstReview) And (reviewDate <= windowEnd) Then
                                        ' dont let second review be the same date as first
                                        '' otherwise whoever a review more than once on the same day will still get paid for it
                                        If reviewDate <> testDate Then

                                            testDate = reviewDate

                                            ' A Date compared with Nothing is its default value,
                                            ' so an unset date means that review has not been
                                            ' found yet.
                                            If initialDate = Nothing Then
                                                initialCode = readlink.Item("ReadCode")
                                                initialDate = reviewDate
                                            ElseIf secondDate = Nothing Then
                                                secondDate = reviewDate
                                                secondCode = readlink.Item("ReadCode")
                                            Else
                                                ' add other reviews to the tree
                                                Dim subNode As New TreeNode
                                                subNode.Text = reviewDate.ToString("dd/MM/yyyy") & " - Management Plan Additional Review"

                                                Dim subNodeInfo As EScroSVNew.TreeInfo = nodeInfo.Clone
                                                subNode.Tag = subNodeInfo
                                                subNodeInfo.ToolTipText = "Read code: " & readlink.Item("ReadCode")
                                                subNodeInfo.ToolTipTitle = "Management plan review"


                                                subNode.ImageIndex = 12
                                                subNode.SelectedImageIndex = 12
                                                subNode.ForeColor = Color.DarkGreen

                                                ' add on to tree list of addtional reviews,
                                                '' node not added in to treeview just yet, done so when cleaning up collection
                                                reviewNodes.Add(subNode)
                                            End If

                                            ' add to the review count if the latest review date is after the one that caused it to flag as passing.
                                            If reviewDate >= Result.resultDate Then
                                                reviewCount += 1
                                            Else
                                                ' no point in continuing any further through the loop as the counter is only intrested
                                                ' in being more than two, and if the date of a valid result has been passed then the function returns True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next

                                ' tidy up calls here
                                ' add management plan agreed node
                                If initialDate <> Nothing Then
                                    addNode(node, TreeIcon.ok, initialDate.ToString("dd/MM/yyyy") & " - Management Plan First Review", "Read code: " & initialCode, "Management plan first review", Color.DarkGreen, Nothing)
                                Else
                                    addNode(node, TreeIcon.fail, "Management Plan First Review not found", reviewsList, "Management plan first review", Color.Red, Nothing)
                                    addToFails(MainDataSet, "Drug Misuse", "Management plan first review", "First review not recorded. " & reviewsList, row)
                                End If

                                If secondDate <> Nothing Then
                                    addNode(node, TreeIcon.ok, secondDate.ToString("dd/MM/yyyy") & " - Management Plan Second Review", "Read code: " & secondCode, "Management plan second review", Color.DarkGreen, Nothing)
                                Else
                                    addNode(node, TreeIcon.fail, "Management Plan Second Review not found", reviewsList, "Management plan second review", Color.Red, Nothing)
                                    addToFails(MainDataSet, "Drug Misuse", "Management plan second review", "Second review not recorded. " & reviewsList, row)
                                End If

                                ' add management plan reviews node
                                If reviewNodes.Count > 0 Then
                                    ' Extra review nodes are held back until now, so the tree
                                    ' lists the first review, then the second, then any additional
                                    ' ones.
                                    For Each subNode As TreeNode In reviewNodes
                                        node.Nodes.Add(subNode)
                                    Next
                                End If

                                ' if 2 or more reviews pass then it's all good :-)
                                If reviewCount >= 2 Then
                                    counts.Incriment("passManReview")
                                    Points += 1
                                Else
                                    failed &= vbNewLine & "     Management Plan reviews"
                                End If
                            Else
                                ' Management plan reviews not recorded
                                failed &= vbNewLine & "     Management Plan reviews"
                                addNode(node, TreeIcon.fail, "Management Plan Reviewed - Not recorded", "No management plan reviews recorded" & vbNewLine & reviewsList, "Management plan reviews", Color.Red, Nothing)
                                Dim reason As String
                                If reviewCount = 1 Then
                                    reason = "Only one management plan review found on " & initialDate.ToString("dd/MM/yyyy") & ". " & reviewsList
                                Else
                                    reason = "No management plan reviews recorded. " & reviewsList

                                End If
                                addToFails(MainDataSet, "Drug Misuse", "Management Plan", reason, row)
                            End If

                            '' update value in triggers table
                            row.Item("ManPlanReviews") = reviewCount

                        Else
                            failed &= vbNewLine & "     Management Plan Agreement"

                            row.Item("ManPlanAgreed") = "Fail"
                            addToFails(MainDataSet, "Drug Misuse", "Management Plan", Result.failreason, row)
                        End If

                        ' The tooltip lists each failed criterion on its own line.
                        If failed <> "" Then nodeInfo.ToolTipText = "Failed on:" & failed



                        '' update row item with points.
                        row.Item("Points") = Points

                        '' patient is entitled to a rebate 
                        If Points = 3 Then
                            row.Item("Pass") = True
                            counts.Incriment("passed")

                            '' add to claim list, including all the other criteria to be shown within the claim
                            AddToExport(MainDataSet, row, "Drug Misuse", "", ClaimDate, Payment, 0, 0)

                        Else
                            ' HasFails decides whether the fails report opens or shows a message.
                            HasFails = True

                            row.Item("Pass") = False

                            node.ImageIndex = TreeIcon.Fail
                            node.SelectedImageIndex = TreeIcon.Fail
                            counts.Incriment("failed")
                            ' Only failing patients can be force-claimed from the tree.
                            nodeInfo.AllowForceClaim = True
                        End If

                        ' NodeID is how GroupByPass and GroupByAtoZ find this node again. Excluded
                        ' and errored rows never get one, and the Included and Enabled filter
                        ' keeps them out.
                        row.Item("NodeID") = nodes.addNode(node)

                    Else
                        ' Included = False keeps the row out of both patient views. Its node is
                        ' shown only under the exclusions group.
                        row.Item("Included") = False
                        counts.Incriment("exclusions")
                        TreeExclude.Nodes.Add(node)
                    End If

                Catch ex As Exception
                    Dim Surname As String = "<invalid surname>"
                    Dim forename As String = "<invalid forename>"
                    Dim DOB As String = "<invalid date of birth>"
                    Dim CHInumber As String = "<invalid CHInumber>"

                    If IsDBNull(row.Item("Surname")) = False Then Surname = row.Item("Surname")
                    If IsDBNull(row.Item("Forename")) = False Then forename = row.Item("Forename")
                    If IsDBNull(row.Item("DateOfBirth")) = False Then
                        If IsDate(row.Item("DateOfBirth")) Then DOB = CDate(row.Item("DateOfBirth")).ToString("dd/MM/yyyy")
                    End If
                    If IsDBNull(row.Item("CHINumber")) = False Then CHInumber = row.Item("CHINumber")

                    Dim node As New TreeNode
                    node.Text = Surname & "; " & forename & "; DOB: " & DOB & "; CHI: " & CHInumber
                    node.Tag = EScroSVNew.TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(node)

                    row.Item("Enabled") = False
                End Try

                progress += percent

                worker.ReportProgress(progress)
            Next


            Console.WriteLine("Drug Misuse patients audited in " & (Now - started).ToString())


            ' This forces a full bar whatever the rounding of the running total.
            worker.ReportProgress(100)
            SetStatusText("Drug Misuse: Audit complete!")


            output.AddSummary("Patients who meet the payment criteria", counts.GetCount("passed"))
            output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("failed"), True)
            output.AddSummary("Patients currently registered as Drug Misusers", counts.GetCount("OnReg"))


            ' Only audited patients, passed plus failed, are included. Each criterion's fail count
            ' is this total minus its passes.
            Dim totalpatients As Integer = counts.GetCount("passed") + counts.GetCount("failed")

            output.AddCriteria("HepB Immunisation", counts.GetCount("passHepB"), totalpatients - counts.GetCount("passHepB"))

            output.AddCriteria("Care Plan Agreed", counts.GetCount("passManPlan"), totalpatients - counts.GetCount("passManPlan"))
            output.AddCriteria("Care Plan Reviewed", counts.GetCount("passManReview"), totalpatients - counts.GetCount("passManReview"))

            ' For example, 10 passes at 372.94 give 3729.40.
            totalIncome = Payment * counts.GetCount("passed")
            output.AddMoney("Total income available for this year", totalIncome)
            output.AddMoney("Possible additional unearned income if failing patients pass", Payment * counts.GetCount("failed"), True)

            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", budget)
            ' The budget comparison is shown only when a budget has been set.
            If budget <> 0 Then output.AddAnnualBudget(totalIncome, budget)

            output.AddIcon(TreeIcon.Pass, "Passed", "")
            output.AddIcon(TreeIcon.Fail, "Failed", "")
        Else
            worker.ReportProgress(0)
            SetStatusText("Drug Misuse: skipped - no patients found")
        End If

        ' This runs even when no patients were found, recording a zero pass count and zero income.
        AddToFinancial(MainDataSet, "Drug Misuse", counts.GetCount("passed"), budget, totalIncome)

        TreeExclude.Text = "Exclusions - removed from register before " & EScroSVNew.SVToolMain.startOfYear.ToString("dd/MM/yyyy") & " (" & counts.GetCount("exclusions") & ")"

        ' Set even when no patients were found. createNodes and ToggleErrors do nothing until this
        ' is set.
        AuditState = True

        Return counts.GetCount("passed")
    End Function


    ''' <summary>
    ''' Runs the same rules as DoAudit for one patient. Each code considered is written to the Debug
    ''' table with a verdict, and nothing is added to the tree.
    ''' </summary>
    Public Sub DebugPatient(ByVal PatientKey As String)

        Dim matches() As DataRow = AuditTable.Select("PatientKey = '" & PatientKey & "'")

        If matches.Length > 0 Then
            Dim claimDate As Date
            Dim readcode As String
            Dim row As DataRow

            For Each row In matches
                ' patients who pass all criteria
                Dim onReg As Boolean = True
                Dim Points As Integer = 0
                Dim priorTx As Boolean = False
                Dim failed As String = ""

                ' get claim date

                claimDate = CDate(row.Item("StartDate")).Date

                readcode = row.Item("Readcode")

                '' create a clone of the readcodes table and then select all the exclusion rows to check the date
                Dim readLinks As DataTable
                readLinks = MainDataSet.Tables("ReadCodes").Clone

                Dim readsource() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")

                For Each rclink As DataRow In readsource
                    readLinks.ImportRow(rclink)
                Next

                ' get latest enhanced service code for patient
                Dim readsubset() As DataRow = readLinks.Select(readcodes.GetWhere("service"), "StartDate DESC, ReadCode")
                Dim stopDate As Date = Nothing
                Dim stopCode As String = ""
                Dim elegible As Boolean = True

                For Each readlink As DataRow In readsubset
                    Dim codeDate As Date = readlink.Item("StartDate")
                    Dim justDateRL As Date = codeDate.Date
                    Dim flag As Integer = readcodes.GetFlag(readlink.Item("ReadCode"))


                    If flag = 1 Then
                        ' set baseline date at date of enhanced service
                        If justDateRL < claimDate Then claimDate = justDateRL


                        ' if most recent code is a stop code then stop immediatly
                    Else
                        If justDateRL > claimDate Then
                            stopDate = justDateRL
                            stopCode = readlink.Item("ReadCode")
                            elegible = False
                        Else
                            Exit For
                        End If
                    End If
                Next

                If elegible Then
                ElseIf stopDate < EScroSVNew.SVToolMain.startOfYear Then
                    'Patient has left practice before the start of the financial period
                    onReg = False
                Else
                    ' patient has left practice and returned since left practice
                End If

                '' begin audit if on register, active patient and not failed at an earlier stage
                If onReg = True Then

                    Dim pDebug As EScroSVNew.ServiceDebug.DebugPatient

                    pDebug = drugMisuseDebug.addPatient(PatientKey, claimDate, readcode, stopDate, stopCode)

                    Dim windowEnd As Date
                    Dim result As ExistsResult

                    ' A patient with a stop code is checked only up to the stop date. Otherwise
                    ' the window runs to the end of the audit.
                    If stopDate = Nothing Then windowEnd = EScroSVNew.SVToolMain.AuditEnd Else windowEnd = stopDate

                    ' audit the HepB status
                    DebugExists(readLinks, pDebug, readcodes.GetWhere("HepB"), "Hep B immunisation status", claimDate, windowEnd)

                    ' audit does have management plan agreed
                    result = DebugExists(readLinks, pDebug, readcodes.GetWhere("ManPlanAgreed"), "Management Plan Agreed", claimDate, windowEnd)

                    readsubset = readLinks.Select(readcodes.GetWhere("ManPlanReviewed"), "StartDate")
                    Dim dCriteria As EScroSVNew.ServiceDebug.debugCriteria = pDebug.newCriteria("Management Plan Reviews", readcodes.GetWhere("ManPlanReviewed"))

                    If result.pass Then
                        Dim count As Integer = 0
                        Dim FirstReview As Date
                        Dim After12Months As Boolean
                        ' get the first item that occurs after the management plan agreed, therefore the second year onwards
                        If result.resultDate >= EScroSVNew.SVToolMain.startOfYear Then
                            FirstReview = result.resultDate.AddDays(1)
                            ' the day after the current year start date
                            After12Months = True
                        Else
                            FirstReview = EScroSVNew.SVToolMain.startOfYear
                            After12Months = False
                        End If

                        Dim initialDate As Date = Nothing
                        Dim secondDate As Date = Nothing
                        Dim testDate As Date = Nothing

                        If readsubset.Length > 0 Then

                            For Each readlink As DataRow In readsubset
                                Dim passed As String = ""

                                Dim reviewDate As Date = CDate(readlink.Item("StartDate")).Date

                                ' Each review is labelled with the reason it was or was not
                                ' counted, so the debug table shows every code.
                                If reviewDate < FirstReview Then
                                    ' if passsed record but the management plan physical element
                                    If After12Months Then
                                        passed = "Skipped: Not after management plan agreed"
                                    Else
                                        passed = "Skipped: Not in current financial year"
                                    End If
                                End If

                                If (reviewDate >= FirstReview) And (reviewDate <= windowEnd) Then
                                    If reviewDate = testDate Then
                                        passed = "Skipped: duplicate entry"
                                    Else
                                        testDate = reviewDate
                                        If initialDate = Nothing Then
                                            initialDate = reviewDate
                                            passed = "First Review"
                                        ElseIf secondDate = Nothing Then
                                            secondDate = reviewDate
                                            passed = "Second Review"
                                            ' The criterion passes once a second distinct review
                                            ' day is found inside the window.
                                            dCriteria.passed = True
                                        Else
                                            passed = "Additional Review"
                                        End If
                                    End If
                                End If

                                dCriteria.addEvent(CStr(readlink.Item("ReadCode")), reviewDate, "", CStr(readlink.Item("Source")), passed)
                            Next
                        End If
                    Else
                        ' When no plan agreement was found, in-window reviews are still listed.
                        ' Those before the year are marked skipped, and the rest are marked
                        ' failed.
                        If readsubset.Length > 0 Then

                            For Each readlink As EScroSVNew.RCData.ReadcodesRow In readsubset
                                Dim passed As String = ""
                                If readlink.StartDate.Date >= claimDate And readlink.StartDate.Date <= windowEnd Then
                                    If readlink.StartDate.Date < EScroSVNew.SVToolMain.startOfYear Then
                                        passed = "Skipped: Not in current financial year"
                                    Else
                                        passed = "Failed: Management plan agreed was not recorded"
                                    End If
                                End If

                                dCriteria.addEvent(CStr(readlink.Item("ReadCode")), readlink.StartDate.Date, "", CStr(readlink.Item("Source")), passed)
                            Next
                        End If
                    End If



                End If
            Next

            drugMisuseDebug.fillTable(PatientKey, MainDataSet.Tables("Debug"), False)

        End If
    End Sub

    Private Structure ExistsResult
        Dim pass As Boolean
        Dim resultDate As Date
        Dim failreason As String
    End Structure

    ''' <summary>
    ''' Checks to see if a code exists within a given time frame
    ''' </summary>
    ''' <param name="DTable">Recordset to check against</param>
    ''' <param name="filter">Query to filter recordset to get records of interest</param>
    ''' <param name="subject">String value of what is being looked for (this is just used in reporting)</param>
    ''' <param name="startDate">Earliest date allowable for the resultant match</param>
    ''' <param name="endDate">Latest date allowable</param>
    ''' <remarks>this returns either a pass with the current date, or a fail if it cant</remarks>
    Private Function DoExistsAudit(ByVal nodestate As Boolean, ByVal DTable As DataTable, ByVal nodename As TreeNode, ByVal filter As String, ByVal subject As String, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal useReadCodeDescription As Boolean = False) As ExistsResult
        Dim testDate As Date = Nothing
        Dim result As New ExistsResult
        ' Rows are sorted newest first. Rows after endDate are skipped. The first row on or before
        ' endDate decides the result: it passes if it is on or after startDate. Otherwise the
        ' search stops, because every older row is earlier still.
        Dim newRow() As DataRow = DTable.Select(filter, "startdate DESC")

        If newRow.Length > 0 Then
            Dim found As Boolean = False
            Dim desc As String

            For Each row As DataRow In newRow
                testDate = CDate(row.Item("StartDate")).Date

                If testDate <= endDate Then
                    If testDate >= startDate Then

                        If nodestate Then
                            If useReadCodeDescription Then
                                desc = readcodes.GetDescription(row.Item("ReadCode"))
                                If desc = "" Then desc = row.Item("ReadCode")
                                addNode(nodename, TreeIcon.ok, testDate.ToString("dd/MM/yyyy") & " - " & subject & ": " & desc, "", "", Color.DarkGreen, Nothing)
                            Else
                                addNode(nodename, TreeIcon.ok, testDate.ToString("dd/MM/yyyy") & " - " & subject & " - recorded", "Read code: " & row.Item("ReadCode"), subject, Color.DarkGreen, Nothing)
                            End If
                        End If

                        result.pass = True
                        result.resultDate = testDate
                        found = True
                        Exit For

                    Else
                        '' found a date but it occured before the beginning of the search period
                        Exit For
                    End If
                End If
            Next

            ' testDate holds the last date examined. If every match was after endDate, this is the
            ' oldest of those. The fail text quotes that date.
            If Not found Then
                addNode(nodename, TreeIcon.fail, subject & " - not recorded", "Last result recorded on " & testDate.ToString("dd/MM/yyyy") & vbNewLine & "Must be recorded at least once while on the register", subject, Color.Red, Nothing)
                result.pass = False
                result.failreason = "Not recorded since being added to the register, last result recorded on " & testDate.ToString("dd/MM/yyyy") & "."
            End If

        Else
            If nodestate Then addNode(nodename, TreeIcon.fail, subject & " - not recorded", "Must be recorded at least once since being added to the register", subject, Color.Red, Nothing)
            result.pass = False
            result.failreason = "Not recorded ever, must be recorded since being added to the register."
        End If

        Return result
    End Function

    Private Function DebugExists(ByVal DTable As DataTable, ByRef debugPatient As EScroSVNew.ServiceDebug.DebugPatient, ByVal filter As String, ByVal subject As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As ExistsResult
        Dim result As New ExistsResult
        result.pass = False

        Dim dCriteria As EScroSVNew.ServiceDebug.debugCriteria = debugPatient.newCriteria(subject, filter)

        ' Unlike DoExistsAudit, every row is logged and the loop never stops early. With rows
        ' newest first, resultDate ends as the oldest matching date inside the window.
        Dim newRow() As DataRow = DTable.Select(filter, "startdate DESC")
        If newRow.Length > 0 Then
            For Each row As DataRow In newRow
                Dim testDate As Date = CDate(row.Item("StartDate")).Date

                If testDate <= endDate Then
                    If testDate >= startDate Then
                        dCriteria.addEvent(CStr(row.Item("ReadCode")), testDate, "", CStr(row.Item("Source")), "Passed on this entry")
                        dCriteria.passed = True
                        result.resultDate = testDate
                        result.pass = True
                    Else
                        dCriteria.addEvent(CStr(row.Item("ReadCode")), testDate, "", CStr(row.Item("Source")), "Before service commenced")
                    End If
                Else
                    dCriteria.addEvent(CStr(row.Item("ReadCode")), testDate, "", CStr(row.Item("Source")), "After service completed")
                End If
            Next
        End If

        Return result
    End Function

#End Region

#Region "Display results"
    ''' <summary>
    ''' Draws patient list after the audit or after the patient list has been changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub createNodes()
        ' Rebuilds the tab from nodes made during the audit. The chosen view comes first, then
        ' exclusions, then the error groups if the error menu is ticked.
        If AuditState Then

            If radioBtnByPass.Checked Then
                GroupByPass()
            End If

            If radioBtnFullList.Checked Then
                GroupByAtoZ()
            End If

            If TreeExclude.Nodes.Count > 0 Then
                TreeExclude.Collapse()
                Tab.addNode(TreeExclude)
            End If

            ''add trigger and unhandled error messages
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
    ''' Draws patient list and groups patients by pass/fail
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GroupByPass()
        Tab.clearTree()

        Dim passed As New TreeNode("Passed (" & counts.GetCount("passed").ToString & ")")
        passed.ImageIndex = TreeIcon.OK
        passed.SelectedImageIndex = TreeIcon.OK
        Dim failed As New TreeNode("Failed (" & counts.GetCount("Failed").ToString & ")")
        failed.ImageIndex = TreeIcon.Fail
        failed.SelectedImageIndex = TreeIcon.Fail

        Dim matches() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        Dim node As TreeNode

        For Each row As DataRow In matches
            node = nodes.getNode(row.Item("NodeID"))

            node.Collapse()
            ' In this view the Passed and Failed group nodes carry the icon, so patient icons are
            ' reset.
            node.ImageIndex = 0
            node.SelectedImageIndex = 0

            If row.Item("Pass") Then
                passed.Nodes.Add(node)
            Else
                failed.Nodes.Add(node)
            End If
        Next

        If passed.Nodes.Count > 0 Then Tab.addNode(passed)
        If failed.Nodes.Count > 0 Then Tab.addNode(failed)
    End Sub

    ''' <summary>
    ''' Draws patient list and groups patients by A-Z order
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GroupByAtoZ()
        Tab.clearTree()

        Dim allPatients As New TreeNode("Complete List (" & (counts.GetCount("passed") + counts.GetCount("failed")).ToString & ")")
        allPatients.Tag = EScroSVNew.TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("passed").ToString & vbNewLine & "Failed: " & counts.GetCount("failed").ToString, "")
        Dim matches() As DataRow = AuditTable.Select("Included = True AND Enabled = True", "Surname, Forename, DateOfBirth")
        Dim node As TreeNode

        For Each row As DataRow In matches
            node = nodes.getNode(row.Item("NodeID"))

            node.Collapse()

            ' In this view there is no group node, so each patient node shows its own pass or fail
            ' icon.
            If row.Item("Pass") Then
                node.ImageIndex = TreeIcon.OK
                node.SelectedImageIndex = TreeIcon.OK
            Else
                node.ImageIndex = TreeIcon.Fail
                node.SelectedImageIndex = TreeIcon.fail
            End If
            allPatients.Nodes.Add(node)
        Next

        allPatients.Expand()

        Tab.addNode(allPatients)
    End Sub

#End Region

#Region "Radiobutton events"

    ''' <summary>
    ''' Switching views raises CheckedChanged on both buttons. The Checked test makes the tree
    ''' redraw only once.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked Then createNodes()

    End Sub
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked Then createNodes()
    End Sub

#End Region

#Region "Report"
    ''' <summary>
    ''' Generates Fails report for this module
    ''' </summary>
    ''' <param name="sender">calling sender</param>
    ''' <param name="e">event args</param>
    ''' <remarks></remarks>
    Private Sub reportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFails.Click, btnFails.Click
        If HasFails Then
            ShowFailsReport("EScro SV - Drug Misuse Fails Report", True, MainDataSet, "{Fails.Service} = 'Drug Misuse'")
        Else
            MessageBox.Show("There are no Drug Misuse fails to report on.")
        End If
    End Sub
    Private Sub reportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPayment.Click, menuPayment.Click

        ' generate a patient rebate form for each patient who met all the criteria
        Dim rep As New EScroSVNew.Reports
        Dim paymentReport As New hi_drugMisusePayment

        rep.Text = "EScro SV - Drug Misuse Payment Report"
        rep.CrystalReportViewer1.ReportSource = paymentReport
        ' The report takes its data from AuditTable and its practice details, payment and end date
        ' from parameters.
        paymentReport.SetDataSource(AuditTable)
        paymentReport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        paymentReport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        paymentReport.ParameterFields("Payment").CurrentValues.AddValue(Payment)
        paymentReport.ParameterFields("EndDate").CurrentValues.AddValue(AuditEnd)
        rep.Show()
    End Sub
#End Region
End Class
