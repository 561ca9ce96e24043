' Keeps a register of patients flagged by a trigger code, audits each one's read-code history, and
' pays a fixed claim for qualifying patients who joined the register in the current year.
' AuditPatient takes one patient row and builds a tree node. It writes pass/fail flags back onto
' the row and bumps the shared counts object. CompleteAudit turns those counts into summary and
' financial output. LocalNodes reads the stored node IDs back to build the register tree in name
' order. Patients whose rows end with Included false are gathered under the separate Excluded node
' instead.
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports EScroSVNew

Public Class hi_Polypharmacy
    Inherits EScroSVNew.EnhancedService
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on RegisterReport can wire both the button and the
    ''' menu item to the same handler.
    ''' </summary>
    Protected WithEvents BtnRegister As New Button
    Protected WithEvents MenuRegister As New ToolStripMenuItem("Register")
    ''' <summary>
    ''' Collects nodes for patients whose rows end with Included false; ResetService replaces it so
    ''' a later run starts empty.
    ''' </summary>
    Protected Excluded As New TreeNode


    ''' <summary>
    ''' Typed counter set shared with the base class through MyBase.counts in the constructor, so
    ''' base counters such as pass and fail live on this same object.
    ''' </summary>
    Protected counts As New PolyPharmCounts

    ''' <summary>
    ''' Drug counters count codes, while the Pat counters count each patient at most once.
    ''' </summary>
    Protected Class PolyPharmCounts
        Inherits EScroSVNew.EnhancedService.CountsClass
        Public Patients As CountItem = NewCount()
        Public Total_Identified_This_Year As CountItem = NewCount()
        Public Total_CareHome_This_Year As CountItem = NewCount()
        Public Total_Other_This_Year As CountItem = NewCount()
        Public Consent As CountItem = NewCount()
        Public CareHome As CountItem = NewCount()
        Public DrugStopped As CountItem = NewCount()
        Public DrugChanged As CountItem = NewCount()
        Public PatStopped As CountItem = NewCount()
        Public PatChanged As CountItem = NewCount()
        Public PatAssessed As CountItem = NewCount()
        Public Patients_Reviewed As CountItem = NewCount()
        Public Pass_Review As CountItem = NewCount()
        Public Fail_Review As CountItem = NewCount()
        Public Total_Reviews As CountItem = NewCount()
        Public Patients_Reviewed_This_Year As CountItem = NewCount()
        Public No_Review As CountItem = NewCount()
    End Class


    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Polypharmacy", False)



        _IncludeDeductedPatients = True
        ' Points the base class at this derived counter set so both read and write the same
        ' counters.
        MyBase.counts = counts
        readcodes.AddTrigger("8B36.")

        ' Groups are keyed by the first argument and looked up with GetWhere, GetDescription and
        ' GetFlag; the "Initial" description is compared in AuditPatient, and flag 1 in the
        ' reviewed group marks a stop rather than a change.
        readcodes.Add("assessment", "Initial", 1, "66R1.")
        readcodes.Add("assessment", "Not Required", 2, "8Bld.")
        readcodes.Add("consent", "", 0, "9Q2Z.")

        readcodes.Add("reviewed", "Stopped", 1, "66R7.")
        readcodes.Add("reviewed", "Changed", 2, "66R5.")

        readcodes.Add("followup", "", 0, "66R2.")

        readcodes.Add("carehome", "", 0, "13FX.")

        BtnRegister.Text = "Register"
        Me.AddReportMenuItems(Me.MenuRegister)
        Me.AddReportButtons(Me.BtnRegister)
    End Sub

    Protected Overrides Function AuditPatient(ByVal pInfo As EScroSVNew.TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        Dim row As AuditData.PolyPharm_PatientsRow = PatientRow

        Dim CurrentNode As New TreeNode(pInfo.NodeText)
        CurrentNode.Tag = pInfo
        CurrentNode.ForeColor = Drawing.Color.BlueViolet


        CurrentNode.Text = pInfo.NodeText(row.StartDate)

        pInfo.AllowDebug = False

        ' The flag is only ever set true here, for start dates on or after the fixed cutoff;
        ' otherwise Included keeps the value it had on the incoming row.
        If row.StartDate.Date >= #9/1/2010# Then
            row.Included = True
        End If
        ' A deducted patient is dropped only when a deduction date exists and falls before the
        ' start of the year; with a null date the patient stays in.
        If row.IsDeducted Then
            If Not row.IsDeductionDateNull Then
                If row.DeductionDate.Date < startOfYear Then row.Included = False
            End If
        End If


        If row.Included Then

            counts.Patients.Incriment()

            Dim rcRows As DataTable = GetPatientsReadcodes(row.PatientKey)


            addNode(CurrentNode, TreeIcon.Report, row.StartDate.ToString("dd/MM/yyyy") & " - Added to Polypharmacy Register", row.Extension)

            Dim reviewPayment As Decimal

            Dim readrows() As RCData.ReadcodesRow

            reviewPayment = 0

            ' Only the most recent care home code is shown; sorting by code as well gives a fixed
            ' pick when two share a date.
            readrows = rcRows.Select(readcodes.GetWhere("carehome"), "StartDate DESC, ReadCode")
            If readrows.Length > 0 Then
                addNode(CurrentNode, TreeIcon.Black_x, readrows(0).StartDate.ToString("dd/MM/yyyy") & " - Care home ", "Read code: " & readrows(0).Readcode, "Care home ")
                row.CareHome = True
                counts.CareHome.Incriment()

            End If

            ' Codes come newest first, so the first one on or after the register start date is
            ' taken. The loop stops at the first code dated before it, because every later code is
            ' older still. Example: with a register start on day 10 and codes on days 20 and 5,
            ' the day 20 code passes; if the codes were on days 8 and 5, the loop stops at once
            ' and the assessment stays unrecorded.
            readrows = rcRows.Select(readcodes.GetWhere("assessment"), "StartDate DESC, ReadCode")

            If readrows.Length > 0 Then
                For Each rd As RCData.ReadcodesRow In readrows
                    If rd.StartDate.Date >= row.StartDate.Date Then
                        row.AssessDate = rd.StartDate.Date
                        addNode(CurrentNode, TreeIcon.blue_Document_out, readrows(0).StartDate.ToString("dd/MM/yyyy") & " - Initial Assessment: ", rd.Value.Replace(";", vbCrLf))
                        row.Assessment = readcodes.GetDescription(rd.Readcode)
                        ' Counts the patient as reviewed here only for an "Initial" assessment;
                        ' the follow-up check below adds the rest without counting anyone twice.
                        If row.Assessment = "Initial" Then
                            counts.Patients_Reviewed.Incriment()
                        End If
                        row.PassAssessment = True
                        Exit For
                    ElseIf rd.StartDate.Date < row.StartDate.Date Then
                        Exit For
                    End If
                Next

                If Not row.PassAssessment Then

                    addNode(CurrentNode, TreeIcon.Red_book_exclamation, " Initial Assessment not recorded", " Initial Assessment has not been recorded" & vbCrLf & "A previous entry was recorded on " & readrows(0).StartDate.ToString("dd/MM/yyyy") & " (Read code: " & readrows(0).Readcode & ")", " Initial Assessment", Drawing.Color.Red)
                    row.Assessment = "Not Recorded"
                End If
            Else

                addNode(CurrentNode, TreeIcon.Red_book_exclamation, " Initial Assessment not recorded", " Initial Assessment has not been recorded", " Initial Assessment", Drawing.Color.Red)
                row.Assessment = "Not Recorded"
            End If

            If row.PassAssessment Then
                counts.PatAssessed.Incriment()
            End If

            readrows = rcRows.Select(readcodes.GetWhere("reviewed"), "StartDate DESC")

            If readrows.Length > 0 Then

                ' Each stopped or changed code adds its own node and drug counter. Because the
                ' rows run newest first, DrugStatus ends up holding the oldest entry. Example:
                ' three stopped codes and one changed code give DrugStopped +3, DrugChanged +1,
                ' PatStopped +1 and PatChanged +1.
                For Each rd As RCData.ReadcodesRow In readrows

                    If readcodes.GetFlag(rd.Readcode) = 1 Then

                        addNode(CurrentNode, TreeIcon.Minus, rd.StartDate.ToString("dd/MM/yyyy") & " - " & rd.Value, "Read code: " & rd.Readcode & " " & rd.Value, "Stopped " & rd.Value, Drawing.Color.DarkGray)
                        row.DrugStatus = "Stopped " & rd.Value
                        row.StoppedDrugs = True
                        counts.DrugStopped.Incriment()
                    Else

                        addNode(CurrentNode, TreeIcon.arrow_both, rd.StartDate.ToString("dd/MM/yyyy") & " - " & rd.Value, "Read code: " & rd.Readcode & " " & rd.Value, "Changed " & rd.Value, Drawing.Color.DarkGray)
                        row.DrugStatus = "Changed"
                        row.ChangedDrugs = True
                        counts.DrugChanged.Incriment()
                    End If
                Next
                If row.StoppedDrugs Then counts.PatStopped.Incriment()
                If row.ChangedDrugs Then counts.PatChanged.Incriment()

                ' Any stopped or changed code counts as a passed review, whatever its date.
                row.PassReview = True

            Else

            End If

            readrows = rcRows.Select(readcodes.GetWhere("consent"), "StartDate DESC")

            If readrows.Length > 0 Then

                addNode(CurrentNode, TreeIcon.Document, readrows(0).StartDate.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(readrows(0).Readcode) & "Consent", "Read code: " & readrows(0).Readcode, "Consent " & readrows(0).Value, Drawing.Color.DarkGray)
                row.Consent = True
                row.PassConsent = True
                counts.Consent.Incriment()
            Else

                row.Consent = False

            End If

            Dim getFlU As Boolean = False
            Dim lastFLU As Date
            Dim reviewThisYear As Boolean = False
            ' Any follow-up code at all marks the patient as followed up, but only codes dated
            ' from the start of the year get a node and set reviewThisYear.
            readrows = rcRows.Select(readcodes.GetWhere("followup"), "StartDate")

            For Each rd As RCData.ReadcodesRow In readrows

                getFlU = True
                If rd.StartDate.Date >= startOfYear Then
                    reviewThisYear = True
                    addNode(CurrentNode, TreeIcon.Red_book_plus, rd.StartDate.ToString("dd/MM/yyyy") & " - Polypharmacy follow up", "Read code: " & rd.Readcode, "Polypharmacy follow up", Drawing.Color.DarkGreen)
                End If
            Next

            If getFlU Then
                ' This test is the exact opposite of the one that counted the patient during the
                ' assessment step, so Patients_Reviewed rises at most once per patient.
                If Not row.PassAssessment OrElse row.Assessment <> "Initial" Then counts.Patients_Reviewed.Incriment()
            Else
                counts.No_Review.Incriment()
            End If
            If reviewThisYear Then counts.Patients_Reviewed_This_Year.Incriment()

            ' Each included patient lands in exactly one of Pass_Review or Fail_Review.
            If row.PassReview Then
                counts.Pass_Review.Incriment()
            Else
                counts.Fail_Review.Incriment()
            End If


            ' A claim needs both a register start date inside the current year up to AuditEnd and
            ' a passed assessment; both date checks always run because the operator is And.
            If row.StartDate.Date >= startOfYear And row.StartDate.Date <= AuditEnd Then

                row.ReviewThisYear = True

                If row.PassAssessment Then

                    If row.CareHome Then
                        ' The claim amount must match the 60 used for the income totals in
                        ' CompleteAudit.
                        AddClaim(CType(row, DataRow), row.StartDate, "Care home", 60.0)
                        counts.Total_CareHome_This_Year.Incriment()
                    Else
                        AddClaim(CType(row, DataRow), row.StartDate, "", 60.0)
                        counts.Total_Other_This_Year.Incriment()

                    End If
                    counts.pass.Incriment()
                    counts.Total_Identified_This_Year.Incriment()
                    If reviewThisYear Then
                        CurrentNode.ImageIndex = 33
                        CurrentNode.SelectedImageIndex = 33
                    Else
                        CurrentNode.ImageIndex = 31
                        CurrentNode.SelectedImageIndex = 31
                    End If
                Else

                    counts.fail.Incriment()

                    CurrentNode.ImageIndex = 28
                    CurrentNode.SelectedImageIndex = 28


                End If
            Else
                ' Patients who joined before this year keep the node's default image unless they
                ' were followed up this year.
                If reviewThisYear Then
                    If row.PassReview Then

                        CurrentNode.ImageIndex = 27
                        CurrentNode.SelectedImageIndex = 27

                    Else

                        CurrentNode.ImageIndex = 26
                        CurrentNode.SelectedImageIndex = 26

                    End If
                Else

                End If
            End If
            ' The returned ID is kept on the row so LocalNodes can fetch this node again later;
            ' excluded patients get no ID and show only under Excluded.
            row.NodeID = nodes.addNode(CurrentNode)

        Else
            Excluded.Nodes.Add(CurrentNode)
        End If
        Return row.Included
    End Function


    Protected Const PaymentAlert As Decimal = 60.0
    Protected Const PaymentReview As Decimal = 0.0
    Protected Overrides Sub CompleteAudit()
        ' The label uses the same start of year as the deduction test in AuditPatient.
        Excluded.Text = "Patients deducted before " & startOfYear.ToString("dd/MM/yyyy")

        Output.AddSummary("Number of patients on the register", counts.Patients.Value)
        Output.AddSummary("Number of patients in care home", counts.CareHome.Value)
        Output.AddSummary("Number of patients reviewed", counts.PatAssessed.Value)
        Output.AddSummary("Number of patients with consent", counts.Consent.Value)
        Output.AddSummary("Patients with drugs stopped", counts.PatStopped.Value)
        Output.AddSummary("Patients with drugs changed", counts.PatChanged.Value)
        Output.AddSummary("Total number of drugs stopped", counts.DrugStopped.Value)
        Output.AddSummary("Total number of drugs changed", counts.DrugChanged.Value)
        Output.AddSummary("Number of Care Home Reviews during current financial year", counts.Total_CareHome_This_Year.Value)
        Output.AddSummary("Number of Other Reviews during current financial year", counts.Total_Other_This_Year.Value)
        ' Income is the number of claims times the flat rate used in AddClaim. Example: 7 claims
        ' this year give 7 × 60 = 420.
        Output.AddMoney("Total income currently available", counts.Total_Identified_This_Year.Value * 60D)
        SVToolMain.AddToFinancial(_MainDataSet, Me.ServiceName, counts.Total_Identified_This_Year.Value, Me.BudgetValue, 60D * counts.Total_Identified_This_Year.Value)
    End Sub

    Protected Overrides Sub LocalNodes()
        Dim rpn As DataRow()
        Dim node As TreeNode

        ' Only enabled, included rows are listed, sorted by surname, forename and then date of
        ' birth; rows whose node ID finds no node are skipped.
        rpn = _AuditTable.Select("Enabled = True AND Included = True", "Surname, Forename, DateOfBirth")

        Dim rcr As New TreeNode("Polypharmacy register")

        Dim row As AuditData.PolyPharm_PatientsRow
        For Each r As DataRow In rpn
            row = r
            node = nodes.getNode(row.NodeID)
            If Not node Is Nothing Then rcr.Nodes.Add(node)
        Next
        rcr.Expand()
        Me.AddTreeNode(rcr)
        ' The Excluded branch is added only when it has nodes, so an empty branch never shows.
        If Excluded.Nodes.Count > 0 Then
            Me.AddTreeNode(Excluded)
        End If
    End Sub

    ''' <summary>
    ''' Binds the whole audit table to the register report and passes in the practice name, code and
    ''' audit end date as parameters before showing it.
    ''' </summary>
    Protected Sub RegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRegister.Click, MenuRegister.Click
        Dim registerRpt As New hi_Polypharmacy_Register
        Dim rpt As New EScroSVNew.Reports("Polypharmacy Register Report", registerRpt)
        registerRpt.SetDataSource(_AuditTable)
        registerRpt.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        registerRpt.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        registerRpt.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        rpt.Show()
    End Sub

    Public Overrides ReadOnly Property Summary() As String
        Get
            ' Mirrors the first ten summary lines written in CompleteAudit, so a label or counter
            ' change there must be made here as well.
            Return "Polypharmacy" & vbCrLf & vbCrLf & _
            "Number of patients on the register: " & counts.Patients.Value & vbCrLf & _
            "Number of patients in care home: " & counts.CareHome.Value & vbCrLf & _
            "Number of patients reviewed: " & counts.PatAssessed.Value & vbCrLf & _
            "Number of patients with consent: " & counts.Consent.Value & vbCrLf & _
            "Patients with drugs stopped: " & counts.PatStopped.Value & vbCrLf & _
            "Patients with drugs changed: " & counts.PatChanged.Value & vbCrLf & _
            "Total number of drugs stopped: " & counts.DrugStopped.Value & vbCrLf & _
            "Total number of drugs changed: " & counts.DrugChanged.Value & vbCrLf & _
            "Number of Care Home Reviews during current financial year: " & counts.Total_CareHome_This_Year.Value & vbCrLf & _
            "Number of Other Reviews during current financial year: " & counts.Total_Other_This_Year.Value

        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides Sub ResetService()

        MyBase.ResetService()
        ' The base reset does not clear this node, so a fresh one is made here to stop excluded
        ' patients from a previous run carrying over.
        Excluded = New TreeNode
    End Sub
End Class
