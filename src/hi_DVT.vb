' Audits the DVT enhanced service. For each audited patient it decides whether a claim is payable,
' builds a tree node that explains the decision, and adds to the counts and income totals.
' AuditPatient handles one patient row per call and fills the shared counts, the node store and
' OldCodedTree, which CompleteAudit and LocalNodes later read. A patient triggered by the admin
' code passes when a Doppler result falls on or up to seven days after it. An abnormal result pays
' the higher fee and any other result the lower one. A patient triggered only by the suspected DVT
' code is kept out of the claim list but may be offered as a possible claim that needs the admin
' code inserted.
Option Explicit On
Option Strict On

Imports EScroSVNew
Imports AuditData
Imports System.Windows.Forms.TreeNode
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports EScroSVNew.SVToolMain
Public Class hi_DVT
    Inherits EScroSVNew.EnhancedService

    ''' <summary>
    ''' Fee when the first qualifying Doppler result carries flag 1 (abnormal). It is also used in
    ''' the income totals and passed to the payment report, so a change here reaches all three
    ''' places.
    ''' </summary>
    Protected PaymentHigher As Decimal = 240
    ''' <summary>
    ''' Fee for any other qualifying result, which includes the normal code with flag 2.
    ''' </summary>
    Protected PaymentLower As Decimal = 60
    Private WithEvents ButtonPayment As New Button
    Private WithEvents MenuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' Holds suspected-DVT patients who had a Doppler result within a week but no admin code on the
    ''' referral date. It is shown only when it has nodes, and ResetService rebuilds it.
    ''' </summary>
    Private OldCodedTree As New TreeNode("Possible claims recorded using the old trigger read code")

    ''' <summary>
    ''' Shadows the base counts with the DVT counter set. The constructor links the two so base and
    ''' derived code increment the same object.
    ''' </summary>
    Protected counts As New DVTcounts


    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "DVT", True)
        ' VB runs this field's initializer only after MyBase.New returns, so the base class cannot
        ' see these counts until this assignment.
        MyBase.counts = counts
        ' Trigger flags choose the branch in AuditPatient: flag 1 (admin code) is audited for
        ' payment, and any other flag is only checked as a possible old-coded claim.
        Me.readcodes.AddTrigger("ES Admin", 1, "9kg..")
        Me.readcodes.AddTrigger("Suspected DVT", 2, "1JH..")
        Me.readcodes.Add("ES Admin", "", 0, "9kg..")
        Me.readcodes.SetTermID("9kg..", "Yasjj")
        ' Result flags choose the fee: flag 1 pays PaymentHigher and anything else pays
        ' PaymentLower.
        Me.readcodes.Add("result", "abnormal", 1, "58581")
        Me.readcodes.Add("result", "normal", 2, "58580")
        OldCodedTree.Tag = TreeInfo.ToolTipOnly("All incidents listed below have the suspected DVT read code and a doppler" & ControlChars.NewLine & "studies result recorded with in 7 days but are missing the DVT - Enhanced service admin read code.")

        ButtonPayment.Text = "Payment"
        ' Registers the Payment button and menu item beside the fails controls; PaymentReport
        ' handles both.
        Me.AddReportButtons(ButtonPayment, Me.BtnFails)
        Me.AddReportMenuItems(MenuPayment, menuFails)
    End Sub

    ''' <summary>
    ''' Always returns True. The outcome is recorded in the row flags, the counts, the claim list
    ''' and the node store, not in the return value.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As EScroSVNew.TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As System.Data.DataRow) As Boolean
        Dim curCatient As AuditData.DVT_PatientsRow = CType(PatientRow, AuditData.DVT_PatientsRow)
        Dim TriggerFlag As Integer = readcodes.GetTriggerFlag(curCatient.Readcode)

        Dim readcodeData As RCData.ReadcodesDataTable = GetPatientsReadcodes(curCatient.PatientKey)
        Dim readcodeRows() As RCData.ReadcodesRow = Nothing
        Dim readcodeRow As RCData.ReadcodesRow = Nothing

        Dim node As New TreeNode()
        node.Text = pInfo.NodeText(StartDate)
        ' Force-claim starts off and is switched on only for an admin-triggered patient who fails.
        pInfo.AllowForceClaim = False
        node.Tag = pInfo

        If TriggerFlag = 1 Then
            pInfo.AllowDebug = True
            node.ForeColor = System.Drawing.Color.BlueViolet
            counts.Referred.Incriment()

            ' Ascending order makes the earliest result in the window the one that sets the fee.
            ' For example, with the admin code on 01/03, a normal result on 02/03 and an abnormal
            ' one on 04/03, the patient is paid PaymentLower because the loop exits at 02/03.
            readcodeRows = CType(readcodeData.Select(readcodes.GetWhere("Result"), "StartDate ASC"), RCData.ReadcodesRow())
            addNode(node, TreeIcon.DopplerScan, curCatient.StartDate.ToString("dd/MM/yyyy") & " - DVT - Enhanced service admin", "Read code: " & curCatient.Readcode, "Suspected DVT", System.Drawing.Color.DarkGreen)

            Dim feePayable As Decimal = decimal.Zero
            Dim AExists As Boolean = False
            If readcodeRows.Length > 0 Then
                For Each readcodeRow In readcodeRows
                    ' The window is inclusive at both ends and compares dates only, so an admin
                    ' code on 01/03 accepts results dated from 01/03 to 08/03.
                    If readcodeRow.StartDate.Date >= curCatient.StartDate.Date And readcodeRow.StartDate.Date <= curCatient.StartDate.AddDays(7).Date Then
                        AExists = True
                        addNode(node, TreeIcon.DopplerScan, readcodeRow.StartDate.ToString("dd/MM/yyyy") & " - Doppler studies result " & readcodes.GetDescription(readcodeRow.Readcode), "Read code: " & readcodeRow.Readcode, "Doppler Studies", System.Drawing.Color.DarkGreen)
                        Select Case readcodes.GetFlag(readcodeRow.Readcode)
                            Case 1
                                feePayable = Me.PaymentHigher
                                Me.counts.DopplerAbnormal.Incriment()
                                curCatient.Abnormal = True
                            Case Else
                                feePayable = Me.PaymentLower
                                Me.counts.DopplerNormal.Incriment()
                                curCatient.Normal = True
                        End Select
                        curCatient.Pass = True
                        Exit For
                    End If
                Next
                ' When no result falls in the window, each result dated on or after the admin code
                ' is listed as a failure and earlier results are ignored. If none qualify, the
                ' "not recorded" failure is added instead.
                If Not AExists Then
                    Dim noLaterResult As Boolean = True
                    For Each readcodeRow In readcodeRows
                        If readcodeRow.StartDate.Date >= curCatient.StartDate Then
                            noLaterResult = False
                            addNode(node, TreeIcon.Failed, "Doppler Studies Result not valid", "Must be recorded with in a week of Enhanced service admin code." & ControlChars.NewLine & "A result was recorded on " & readcodeRow.StartDate.ToString("dd/MM/yyyy") & " (Read code: " & readcodeRow.Readcode & ")", "Doppler Studies Result", System.Drawing.Color.Red)
                            AddFail("Doppler Studies", "Must be recorded with in a week of Enhanced service admin code." & ControlChars.NewLine & "A result was recorded on " & readcodeRow.StartDate.ToString("dd/MM/yyyy"), curCatient)
                        End If
                    Next
                    If noLaterResult Then
                        addNode(node, TreeIcon.Failed, "Doppler Studies Result - not recorded", "Must be recorded with in a week of Enhanced service admin code." & ControlChars.NewLine & "No result was recorded since being referred.", "Doppler Studies", System.Drawing.Color.Red)
                        AddFail("Doppler Studies", "Must be recorded with in a week of Enhanced service admin code." & ControlChars.NewLine & "No result was recorded since being referred.", curCatient)
                    End If
                End If
            Else
                ' Reached only when the patient has no result code at all.
                addNode(node, TreeIcon.Failed, "No result recorded", "Must be recorded on or up to 7 days after Enhanced service admin code" & ControlChars.NewLine & "Never recorded", "Doppler Studies", System.Drawing.Color.Red)
                AddFail("Doppler Studies", "Must be recorded with in a week of Enhanced service admin code." & ControlChars.NewLine & "No result was recorded ever.", curCatient)
            End If

            ' The pass path adds a claim at the admin code date with the chosen fee. The fail path
            ' only allows a forced claim, so no fee enters the normal or abnormal totals.
            If AExists Then
                node.ImageIndex = 12
                node.SelectedImageIndex = 12
                Me.counts.pass.Incriment()
                counts.PassDoppler.Incriment()
                AddClaim(curCatient, curCatient.StartDate, "", feePayable, Decimal.Zero, Decimal.Zero)
            Else
                node.ImageIndex = 13
                node.SelectedImageIndex = 13
                pInfo.AllowForceClaim = True
                Me.counts.fail.Incriment()
                counts.FailDoppler.Incriment()
            End If
            ' The returned ID is stored on the row so LocalNodes can fetch this node later.
            curCatient.NodeID = nodes.addNode(node)
        Else
            ' Non-admin triggers never appear in the main referrals tree, because LocalNodes takes
            ' only rows with Included = True.
            curCatient.Included = False
            pInfo.AllowDebug = False
            node.ForeColor = System.Drawing.Color.DarkGray

            'find first ES admin that matches OR is after referral date
            Dim FoundMatching As Boolean = False
            ' Rows run newest first. Admin codes after the referral are passed over, one on the
            ' same date counts as matching, and the first earlier one ends the search because
            ' every later row is older still.
            For Each readcodeRow In readcodeData.Select(readcodes.GetWhere("ES Admin"), "StartDate DESC")
                If readcodeRow.StartDate.Date = StartDate Then
                    FoundMatching = True
                    Exit For
                ElseIf readcodeRow.StartDate.Date < StartDate Then
                    Exit For
                End If
            Next
            ' Without a same-day admin code, the referral becomes a possible claim only if a
            ' result fell within seven days of it.
            If Not FoundMatching Then
                Dim added As Boolean = False
                addNode(node, SVToolMain.TreeIcon.None, StartDate.ToString("dd/MM/yyyy") & " - Suspected DVT", "Read code: " & curCatient.Readcode, "Suspected DVT", System.Drawing.Color.DarkGray)
                ' Newest first, so a result beyond the window is skipped and the first one earlier
                ' than the referral stops the scan. For example, a referral on 01/03 with results
                ' on 10/03, 05/03 and 20/02 matches 05/03 and never reaches 20/02.
                For Each readcodeRow In readcodeData.Select(readcodes.GetWhere("result"), "StartDate DESC")
                    If readcodeRow.StartDate.Date >= curCatient.StartDate.Date And readcodeRow.StartDate.Date <= curCatient.StartDate.AddDays(7).Date Then
                        addNode(node, SVToolMain.TreeIcon.None, readcodeRow.StartDate.ToString("dd/MM/yyyy") & " - Doppler Studies result", "", "Doppler Studies", System.Drawing.Color.DarkGray)
                        added = True
                        Exit For
                    ElseIf readcodeRow.StartDate.Date < curCatient.StartDate Then
                        Exit For
                    End If
                Next
                If added Then
                    Dim ReadCode As String = readcodes.GetSingleReadCode("ES Admin")
                    ' Offers to insert the admin code, dated on the referral date as the claim
                    ' rules require.
                    pInfo.AddReadCodeInsert(ReadCode, readcodes.GetTermID(ReadCode), "Record DVT - Enhanced service admin", "If you continue this will add DVT - Enhanced service admin read code (" & ReadCode & ") to the patients record on the date selected." & ControlChars.NewLine & ControlChars.NewLine & "For the claim to be valid the DVT - Enhanced service admin should be recorded on the date of the referral which is the date suggested below.", True, StartDate)
                    ' Only referrals with a qualifying result join the possible-claims tree.
                    Me.OldCodedTree.Nodes.Add(node)
                End If
            End If
        End If
        Return True
    End Function

    Public Overrides Sub DebugPatient(ByVal patientKey As String)
        ' Single quotes are doubled so the key stays a valid string literal in the DataTable
        ' filter expression.
        Dim rows() As DataRow = _AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'")
        If rows.Length > 0 Then
            For Each curPatient As DVT_PatientsRow In rows
                If curPatient.Enabled Then
                    Dim triggerFlag As Integer = Me.readcodes.GetTriggerFlag(curPatient.Readcode)
                    If triggerFlag = 1 Then

                        Dim patientData As DataTable = GetPatientsReadcodes(patientKey)
                        Dim patientDebug As ServiceDebug.DebugPatient = Me.e_PatientDebug.addPatient(patientKey, curPatient.StartDate, curPatient.Readcode)
                        Dim debugCriteria As ServiceDebug.debugCriteria

                        ' Uses the same ascending Result selection and seven-day window as
                        ' AuditPatient, so the debug view explains the same decision.
                        Dim rcRows() As RCData.ReadcodesRow = CType(patientData.Select(Me.readcodes.GetWhere("Result"), "StartDate ASC"), RCData.ReadcodesRow())

                        debugCriteria = patientDebug.newCriteria("Doppler studies result", Me.readcodes.GetWhere("Result"))
                        If rcRows.Length > 0 Then
                            For Each rcRow As RCData.ReadcodesRow In rcRows
                                Dim debugInfo As String = ""
                                ' Every result is logged, not only the first match. The criterion
                                ' is marked passed if any one result lies in the window, and each
                                ' of the others gets the reason it was rejected.
                                If rcRow.StartDate.Date >= curPatient.StartDate.Date And rcRow.StartDate.Date <= curPatient.StartDate.AddDays(7).Date Then
                                    debugCriteria.passed = True
                                    debugInfo = "Passed: Doppler studies " & readcodes.GetDescription(rcRow.Readcode)
                                Else
                                    If rcRow.StartDate.Date < curPatient.StartDate.Date Then
                                        debugInfo = "Recorded before Enhanced service admin"
                                    Else
                                        debugInfo = "Recorded more than 7 days after Enhanced service admin"
                                    End If
                                End If

                                debugCriteria.addEvent(rcRow.Readcode, rcRow.StartDate, "", rcRow.Source, debugInfo)
                            Next
                        End If
                    End If
                End If
            Next
            ' The base debug runs only when at least one row matched the key.
            MyBase.DebugPatient(patientKey)
        End If

    End Sub

    ''' <summary>
    ''' Reads the counts built by AuditPatient, so it gives correct totals only after every patient
    ''' has been audited.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        output.AddSummary("Number of patients referred", counts.Referred.Value)
        output.AddSummary("Number of patients who tested normal", counts.DopplerNormal.Value)
        output.AddSummary("Number of patients who tested abnormal", counts.DopplerAbnormal.Value)

        output.AddCriteria("Doppler studies result", counts.PassDoppler.Value, counts.FailDoppler.Value)

        ' Income counts only passing patients, because the normal and abnormal counters rise only
        ' on the pass path. For example, 3 normal and 2 abnormal results give 3*60 + 2*240 = 660.
        output.AddMoney("Total income currently available", (counts.DopplerNormal.Value * Me.PaymentLower) + (counts.DopplerAbnormal.Value * Me.PaymentHigher))

        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("DVT")
        ' A twelve-month audit compares income with the full annual budget. Any other duration
        ' scales the budget pro rata, so a budget of 1200 over 6 months gives 600.
        If SVToolMain.AuditDuration = 12 Then
            SVToolMain.AddToFinancial(EnhancedService._MainDataSet, ServiceName, counts.pass.Value, Budget, (counts.DopplerNormal.Value * Me.PaymentLower) + (counts.DopplerAbnormal.Value * Me.PaymentHigher))
            ' A zero budget skips the budget comparison, but the financial entry is still added.
            If Budget <> 0 Then
                output.AddAnnualBudget((counts.DopplerNormal.Value * Me.PaymentLower) + (counts.DopplerAbnormal.Value * Me.PaymentHigher), Budget)
            End If
        Else
            SVToolMain.AddToFinancial(EnhancedService._MainDataSet, ServiceName & " (Payment and Budget Usage is calculated for the current audit period only)", counts.pass.Value, Budget, (counts.DopplerNormal.Value * Me.PaymentLower) + (counts.DopplerAbnormal.Value * Me.PaymentHigher))
            If Budget <> 0 Then
                output.AddPeriodBudget((counts.DopplerNormal.Value * Me.PaymentLower) + (counts.DopplerAbnormal.Value * Me.PaymentHigher), (Budget * SVToolMain.AuditDuration) / 12)
            End If
        End If
    End Sub

    Protected Overrides Sub LocalNodes()
        ' Only included, enabled rows are listed, ordered by name and then date of birth;
        ' suspected-DVT rows were already excluded in AuditPatient.
        Dim Rows() As DataRow = _AuditTable.Select("Enabled = True AND Included = True", "Surname, Forename, DateOfBirth")

        Dim treeScroview As New TreeNode("DVT referrals")

        For Each curPatient As DVT_PatientsRow In Rows
            Dim myNode As TreeNode = nodes.getNode(curPatient.NodeID)
            ' Rows whose node ID finds no node are skipped.
            If Not myNode Is Nothing Then treeScroview.Nodes.Add(myNode)
        Next
        AddTreeNode(treeScroview)
        If OldCodedTree.Nodes.Count > 0 Then AddTreeNode(OldCodedTree)
        treeScroview.Expand()
    End Sub

    Public Overrides ReadOnly Property Summary() As String
        Get
            Return "DVT" & ControlChars.NewLine & _
                     ControlChars.NewLine & _
                     "Number of patients referred: " & CType(counts.Referred.Value, String) & ControlChars.NewLine & _
                     "Number of patients who tested normal: " & CType(counts.DopplerNormal.Value, String) & ControlChars.NewLine & _
                     "Number of patients who tested abnormal: " & CType(counts.DopplerAbnormal.Value, String)
        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            ' Returns an empty string; the summary text comes only from Summary.
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Builds a new report on each click, bound to the whole audit table. The practice, audit
    ''' period and both fee rates are passed as parameters so the report uses the same rates as the
    ''' audit.
    ''' </summary>
    Private Sub PaymentReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPayment.Click, ButtonPayment.Click
        Dim crReportForm As New Reports
        Dim crReportDocument As New hi_DVT_Payment

        crReportForm.Text = "EScro SV Tool - DVT Payment"

        crReportForm.CrystalReportViewer1.ReportSource = crReportDocument
        crReportDocument.SetDataSource(_AuditTable)
        crReportDocument.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        crReportDocument.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        crReportDocument.ParameterFields("AuditStart").CurrentValues.AddValue(SVToolMain.AuditStart)
        crReportDocument.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        crReportDocument.ParameterFields("PaymentLower").CurrentValues.AddValue(PaymentLower)
        crReportDocument.ParameterFields("PaymentHigher").CurrentValues.AddValue(PaymentHigher)

        crReportForm.Show()

    End Sub

    Public Overrides Sub ResetService()
        ' A new tree replaces the old one so possible claims from the previous run do not carry
        ' over. The tooltip must be set again because it lives on the node's Tag.
        OldCodedTree = New TreeNode("Possible claims recorded using the old trigger read code")
        OldCodedTree.Tag = TreeInfo.ToolTipOnly("All incidents listed below have the suspected DVT read code and a doppler" & ControlChars.NewLine & "studies result recorded with in 7 days but are missing the DVT - Enhanced service admin read code.")
        MyBase.ResetService()
    End Sub

    ''' <summary>
    ''' Adds the DVT counters to the base set. Referred, DopplerNormal and DopplerAbnormal feed the
    ''' summaries, and PassDoppler and FailDoppler feed the criteria line.
    ''' </summary>
    Protected Class DVTcounts
        Inherits EnhancedService.CountsClass
        Public Referred As CountItem = NewCount()
        Public DopplerNormal As CountItem = NewCount()
        Public DopplerAbnormal As CountItem = NewCount()
        Public PassDoppler As CountItem = NewCount()
        Public FailDoppler As CountItem = NewCount()
    End Class
End Class
