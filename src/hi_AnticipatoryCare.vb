' Audits each patient on the anticipatory care register against the read codes registered in the
' constructor. For each patient row, AuditPatient reads the patient's coded history, builds a tree
' node of findings, and records payment claims through AddClaim. It also fills the shared
' AnticCareCounts and the Excluded node as it goes. CompleteAudit, Summary and LocalNodes read
' those counters and the stored NodeIDs, so they give meaningful results only after the patients
' have been audited. The Register button and menu item open a Crystal register report bound to the
' same audit table.
Imports EScroSVNew
Imports EScroSVNew.SVToolMain
Imports EScroSVNew.RCData
Imports CrystalDecisions.CrystalReports.Engine

Public Class hi_AnticipatoryCare
    Inherits EnhancedService

    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.new(AuditTable, "Anticipatory Care", False)


        ' Deducted patients are admitted here; AuditPatient later excludes only those whose
        ' deduction date falls before startOfYear.
        _IncludeDeductedPatients = True
        ' Field initialisers run right after MyBase.new, so counts already exists at this point.
        ' Assigning it lets base-class code see the same counters, including pass and fail, that
        ' this class increments.
        MyBase.counts = counts

        readcodes.AddTrigger("9b03.")
        ' The description "Care Home" is compared as a literal string in AuditPatient, so renaming
        ' it would silently send every care-home patient into the Other counts.
        readcodes.Add("identification", "Care Home", 1, "13FX.")
        readcodes.Add("identification", "Sparra/Other", 2, "388i.")
        ' The flag matters for this group: GetFlag returning 1 marks a patient "Yes" for
        ' resuscitation, and any other flag means "No".
        readcodes.Add("resus", "For resuscitation", 1, "1R0..")
        readcodes.Add("resus", "Not for resuscitation", 2, "1R1..")
        readcodes.Add("review", "", 0, "8CG6.")
        readcodes.Add("deceased", "", 0, "22J..")

        BtnRegister.Text = "Register"
        Me.AddReportMenuItems(MenuRegister)
        Me.AddReportButtons(BtnRegister)

    End Sub


    ''' <summary>
    ''' Returns patrow.Included. PatientRow must really be an AnticCare_PatientsRow, because the
    ''' implicit conversion below throws for any other row type.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean


        Dim patrow As AuditData.AnticCare_PatientsRow = PatientRow
        Dim Pnode As New TreeNode(pInfo.NodeText)
        Pnode.Tag = pInfo
        Pnode.ForeColor = Color.BlueViolet
        Pnode.Text = pInfo.NodeText(patrow.StartDate)
        pInfo.AllowDebug = False


        Dim payment_claimable As Boolean
        Dim reviewAmount As Decimal

        ' Example: with startOfYear 1 Apr, a patient deducted on 15 Mar is excluded and filed
        ' under Excluded. A patient deducted with a null deduction date stays included.
        patrow.Included = True
        'check for deductions before the start date- these should be marked off and not added to graph
        If patrow.IsDeducted Then
            If Not patrow.IsDeductionDateNull Then
                If patrow.DeductionDate.Date < startOfYear Then
                    patrow.Included = False
                End If
            End If
        End If
        ' DeductedPats also counts deducted patients who were excluded just above, so it can
        ' exceed the deducted patients shown on the register.
        If patrow.IsDeducted Then counts.DeductedPats.Incriment()
        If patrow.Included Then
            counts.Patients.Incriment()
            Dim readrows As DataTable = GetPatientsReadcodes(patrow.PatientKey)
            Dim currentReadcode As ReadcodesRow
            reviewAmount = 0
            ' Rows come back newest first and only the most recent deceased code is reported.
            ' Deceased is set to True here and never cleared in this method.
            Dim readrowsA As ReadcodesRow() = readrows.Select(readcodes.GetWhere("deceased"), "StartDate DESC")
            If readrowsA.Length > 0 Then
                addNode(Pnode, TreeIcon.BlackCross, readrowsA(0).StartDate.ToString("dd/MM/yyyy") & " - Deceased: ", "Read code: " & readrowsA(0).Readcode, "Deceased", Drawing.Color.DarkGray)
                counts.DeceasedPats.Incriment()
                patrow.Deceased = True
            End If
            ' A patient who is both deceased and deducted is counted only once here.
            If patrow.Deceased Or patrow.IsDeducted Then counts.DeceasedDeducted.Incriment()

            If patrow.IsDeducted Then
                If Not patrow.IsDeductionDateNull Then
                    addNode(Pnode, TreeIcon.BlackCross, patrow.DeductionDate.ToString("dd/MM/yyyy") & " - Deducted", "Deducted on : " & patrow.DeductionDate.ToString("dd/MM/yyyy"), "Patient deducted", Drawing.Color.DarkSlateGray)
                End If
            End If

            payment_claimable = False

            ' Claimability has no upper bound at AuditEnd, unlike the window checked near the end
            ' of this method. An ACPA dated after AuditEnd therefore counts toward
            ' Total_ACPA_This_Period but gets no claim.
            If patrow.StartDate >= SVToolMain.startOfYear Then
                counts.Total_ACPA_This_Period.Incriment()
                payment_claimable = True
                addNode(Pnode, TreeIcon.GreenTick, patrow.StartDate.ToString("dd/MM/yyyy") & " - ACPA completed via Adastra", "Read code: " & patrow.Readcode, "ACPA completed via Adastra", Drawing.Color.DarkGreen)
            Else
                addNode(Pnode, TreeIcon.BlackCross, patrow.StartDate.ToString("dd/MM/yyyy") & " - ACPA previous period", "Read code: " & patrow.Readcode, "ACPA previous period", Drawing.Color.DarkGray)
            End If
            'has a method if identification been recorded- necessary to prove an ACPA 
            readrowsA = readrows.Select(readcodes.GetWhere("identification"), "StartDate DESC, ReadCode")
            If readrowsA.Length > 0 Then
                ' Exit For means only the first row, the newest by StartDate with ReadCode
                ' breaking ties, sets the method of identification and its counts.
                For Each currentReadcode In readrowsA
                    addNode(Pnode, TreeIcon.InformationBlue, readrowsA(0).StartDate.ToString("dd/MM/yyyy") & " - Method of identification: " & readcodes.GetDescription(currentReadcode.Readcode), "Read code: " & currentReadcode.Readcode, "Method of identification", Drawing.Color.DarkGray)
                    patrow.MethodOfIdentification = readcodes.GetDescription(currentReadcode.Readcode)
                    ' A deceased or deducted care-home patient falls into the Sparra/Other counts,
                    ' but MethodOfIdentification still reads "Care Home". That value is what the
                    ' review split further down tests.
                    If patrow.MethodOfIdentification = "Care Home" And patrow.Deceased = False And patrow.IsDeducted = False Then
                        counts.Ident_Care.Incriment()
                        patrow.CareHome = True
                        If payment_claimable Then counts.Total_CareHome_ACPA_This_Period.Incriment()
                    Else
                        counts.Ident_Sparra.Incriment()
                        If payment_claimable Then counts.Total_Other_ACPA_This_Period.Incriment()

                    End If
                    patrow.PassACPA = True
                    Exit For
                Next
            Else

                ' A missing identification code still lets the ACPA pass, and the patient is
                ' counted as Other.
                addNode(Pnode, TreeIcon.MissingInformation, "Method of identification not recorded", "Has not been recorded. It will be assumed this patient is included in your target 2% figures", "Method of Identification", Drawing.Color.DarkGray)
                patrow.MethodOfIdentification = "Not Recorded"

                patrow.PassACPA = True
                If payment_claimable Then counts.Total_Other_ACPA_This_Period.Incriment()
            End If

            'deteremine resuscitation status
            readrowsA = readrows.Select(readcodes.GetWhere("resus"), "StartDate DESC")
            If readrowsA.Length > 0 Then
                addNode(Pnode, TreeIcon.InformationBlue, readrowsA(0).StartDate.ToString("dd/MM/yyyy") & " - " & readcodes.GetDescription(readrowsA(0).Readcode), "Read code: " & readrowsA(0).Readcode, "Resuscitation status", Drawing.Color.DarkGray)
                If readcodes.GetFlag(readrowsA(0).Readcode) = 1 Then
                    patrow.Resuscitation = "Yes"
                    counts.Resus_Yes.Incriment()
                Else
                    patrow.Resuscitation = "No"
                    counts.Resus_No.Incriment()
                End If
            Else
                patrow.Resuscitation = "Not Recorded"
                counts.Resus_NotRecorded.Incriment()
            End If


            'has a review been recorded
            readrowsA = readrows.Select(readcodes.GetWhere("review"), "StartDate DESC")
           
            Dim hasBeenReviewed As Boolean
            Dim lastreviewed As Date
            Dim hasBeenReviewedThisYear As Boolean
            ' Rows arrive newest first, so rows with the same date are adjacent. lastreviewed
            ' starts as the default Date, and any row dated the same as the previous row is
            ' skipped. The first review on or after startOfYear is the only one counted and paid.
            ' Example: reviews on 10 Jun, 10 Jun, 2 May this year and 1 Feb last year give one
            ' paid review on 10 Jun, skip the duplicate, show 2 May as a previous review and show
            ' 1 Feb as a previous-period review.
            For Each currentReadcode In readrowsA

                If Not currentReadcode.StartDate.Date = lastreviewed Then
                    
                    ' ReviewDate is filled only when it is null, so a value already on the row
                    ' wins over the newest review.
                    If patrow.IsReviewDateNull Then
                        patrow.ReviewDate = currentReadcode.StartDate
                    End If
                    hasBeenReviewed = True
                    
                    If currentReadcode.StartDate.Date >= startOfYear And Not hasBeenReviewedThisYear Then
                        
                        'This review was recorded in this period
                        hasBeenReviewedThisYear = True
                        counts.Total_Reviews.Incriment()
                        If patrow.PassACPA Then
                            patrow.PassReview = True
                            addNode(Pnode, TreeIcon.GreenTick, currentReadcode.StartDate.ToString("dd/MM/yyyy") & " - ACPA review", "Read code: " & currentReadcode.Readcode, "ACPA review", Drawing.Color.DarkGreen)
                            If patrow.CareHome Then
                                ' A review claim is worth PaymentReview (25), whether or not the
                                ' patient is in a care home; only the label differs.
                                AddClaim(patrow, currentReadcode.StartDate, "Review (Care home)", PaymentReview, 0, 0)
                            Else
                                AddClaim(patrow, currentReadcode.StartDate, "Review", PaymentReview, 0, 0)
                            End If
                            counts.Pass_Review.Incriment()
                        Else
                            addNode(Pnode, TreeIcon.RedCross, currentReadcode.StartDate.ToString("dd/MM/yyyy") & " - ACPA review: no valid ACPA claim", "Must have method of identification recorded on same date as ACPA was completed before a claim for a review can be made" & vbCrLf & "Read code: " & currentReadcode.Readcode, "ACPA review", Drawing.Color.DarkGreen)
                            counts.Fail_Review.Incriment()
                        End If

                    ElseIf hasBeenReviewed And hasBeenReviewedThisYear Then
                        'has been a review this year but it has already been paid
                        addNode(Pnode, TreeIcon.InformationGrey, currentReadcode.StartDate.ToString("dd/MM/yyyy") & " - ACPA review", "Previous review" & vbCrLf & "Read code: " & currentReadcode.Readcode, "Previous review", Drawing.Color.DarkGray)

                    Else
                        'Previous review done in previous period
                        addNode(Pnode, TreeIcon.InformationGrey, currentReadcode.StartDate.ToString("dd/MM/yyyy") & " - ACPA review", "Recorded in previous period" & vbCrLf & "Read code: " & currentReadcode.Readcode, "ACPA review in previous period", Drawing.Color.DarkGray)
                    End If
                    

                End If
                ' Updated on every row, including skipped ones, so it always holds the date of the
                ' row just examined.
                lastreviewed = currentReadcode.StartDate.Date
            Next
            If hasBeenReviewed Then
                counts.Patients_Reviewed.Incriment()
            Else
                counts.No_Review.Incriment()
            End If
            ' This split tests the MethodOfIdentification string, not CareHome. A deceased
            ' care-home patient can therefore count as Other for ACPA but as Care Home for
            ' reviews.
            If hasBeenReviewedThisYear Then
                counts.Patients_Reviewed_This_Period.Incriment()
                If patrow.MethodOfIdentification = "Care Home" Then
                    counts.Patients_CareHome_Rev_This_Period.Incriment()
                Else
                    counts.Patients_Other_Rev_This_Period.Incriment()
                End If

            End If

            If patrow.PassACPA Then counts.Total_Identified_This_Year.Incriment()

            'assign the correct icons and money
            If patrow.StartDate.Date >= SVToolMain.startOfYear And patrow.StartDate.Date <= SVToolMain.AuditEnd Then
                patrow.ACPAThisYear = True
                If patrow.PassACPA Then

                    If patrow.CareHome Then
                        ' Each ACPA claim is worth PaymentAlert (75). Only care-home patients get
                        ' the method of identification in the label.
                        AddClaim(patrow, patrow.StartDate, "ACPA (" & patrow.MethodOfIdentification & ")", PaymentAlert, 0, 0)
                    Else
                        AddClaim(patrow, patrow.StartDate, "ACPA ", PaymentAlert, 0, 0)
                    End If
                    counts.pass.Incriment()
                    If hasBeenReviewedThisYear Then
                        Pnode.ImageIndex = 33
                        Pnode.SelectedImageIndex = 33
                    Else
                        Pnode.ImageIndex = 31
                        Pnode.SelectedImageIndex = 31
                    End If


                Else
                    counts.fail.Incriment()
                    Pnode.ImageIndex = 28
                    Pnode.SelectedImageIndex = 28
                End If

            Else
                If hasBeenReviewedThisYear Then
                    If patrow.PassReview Then
                        Pnode.ImageIndex = 27
                        Pnode.SelectedImageIndex = 27
                    Else
                        Pnode.ImageIndex = 26
                        Pnode.SelectedImageIndex = 26
                    End If
                End If


            End If
            ' The stored NodeID is how LocalNodes finds this node again when it builds the grouped
            ' register.
            patrow.NodeID = nodes.addNode(Pnode)
        Else
            ' Excluded patients go only under Excluded and never into nodes, so LocalNodes can't
            ' pick them up from the register.
            Excluded.Nodes.Add(Pnode)
        End If
        Return patrow.Included
    End Function


#Region "Summary and data "
    ''' <summary>
    ''' Collects excluded patients across calls to AuditPatient; ResetService replaces it so a new
    ''' run starts empty.
    ''' </summary>
    Protected Excluded As New TreeNode
    Protected counts As New AnticCareCounts

    ''' <summary>
    ''' Claim amounts per ACPA and per review, used both in AddClaim calls and in the money totals
    ''' in CompleteAudit.
    ''' </summary>
    Protected Const PaymentAlert As Decimal = 75
    Protected Const PaymentReview As Decimal = 25

    Protected class AnticCareCounts 
        Inherits EnhancedService.CountsClass
        ''' <summary>
        ''' Every counter must be assigned in the constructor below; one added here but not there
        ''' would stay Nothing and fail on its first Incriment.
        ''' </summary>
        Public Patients, DeductedPats, DeceasedPats, DeceasedDeducted, Total_Identified_This_Year, Total_ACPA_This_Period _
        , Total_CareHome_ACPA_This_Period, Total_Other_ACPA_This_Period, Ident_Care, Ident_Sparra, Resus_Yes, Resus_No, Resus_NotRecorded, Patients_Reviewed _
        , Pass_Review, Fail_Review, Total_Reviews, Patients_Reviewed_This_Period, Patients_CareHome_Rev_This_Period, Patients_Other_Rev_This_Period, No_Review As CountItem

        Public Sub New()
            Patients = NewCount()
            DeductedPats = NewCount()
            DeceasedPats = NewCount()
            DeceasedDeducted = NewCount()
            Total_Identified_This_Year = NewCount()
            Total_ACPA_This_Period = NewCount()
            Total_CareHome_ACPA_This_Period = NewCount()
            Total_Other_ACPA_This_Period = NewCount()
            Ident_Care = NewCount()
            Ident_Sparra = NewCount()
            Resus_Yes = NewCount()
            Resus_No = NewCount()
            Resus_NotRecorded = NewCount()
            Patients_Reviewed = NewCount()
            Pass_Review = NewCount()
            Fail_Review = NewCount()
            Total_Reviews = NewCount()
            Patients_Reviewed_This_Period = NewCount()
            Patients_CareHome_Rev_This_Period = NewCount()
            Patients_Other_Rev_This_Period = NewCount()
            No_Review = NewCount()
        End Sub

    End Class
    ''' <summary>
    ''' The displayed income uses Total_ACPA_This_Period and Patients_Reviewed_This_Period, while
    ''' the financial entry uses pass and Pass_Review, so the two figures can differ. Example: 4
    ''' ACPA this period gives 4 × 75 = 300, while pass 2 and Pass_Review 3 give 2 × 75 + 3 × 25 =
    ''' 225.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        Excluded.Text = "Patients deducted before " & SVToolMain.startOfYear.ToString("dd/MM/yyyy")

        output.AddSummary("Number of patients on the register", counts.Patients.Value)
        output.AddSummary("Number of patients deceased\deducted", counts.DeceasedDeducted.Value)
        output.AddSummary("Number of patients identified who are in a care home", counts.Ident_Care.Value)
        output.AddSummary("Number of patients not for resuscitation", counts.Resus_No.Value)
        output.AddSummary("Number of patients without resuscitation status recorded", counts.Resus_NotRecorded.Value)
        output.AddSummary("Total number of valid ACPA", counts.Total_Identified_This_Year.Value)
        output.AddSummary("Number of patients who have been reviewed", counts.Patients_Reviewed.Value)
        output.AddSummary("Number of patients awaiting review", counts.No_Review.Value)

        output.AddSummary("Number of Care Home ACPA during current financial year", counts.Total_CareHome_ACPA_This_Period.Value)
        output.AddSummary("Number of Other ACPA during current financial year", counts.Total_Other_ACPA_This_Period.Value)
         
        output.AddSummary("Number of Care Home Reviews during current financial year", counts.Patients_CareHome_Rev_This_Period.Value)
        output.AddSummary("Number of Other Reviews during current financial year", counts.Patients_Other_Rev_This_Period.Value)

        output.AddMoney("Total income currently available for ACPA", counts.Total_ACPA_This_Period.Value * PaymentAlert)
        output.AddMoney("Total income currently available for ACPA reviews", counts.Patients_Reviewed_This_Period.Value * PaymentReview)

        SVToolMain.AddToFinancial(_MainDataSet, ServiceName, counts.pass.Value, BudgetValue, PaymentAlert * counts.pass.Value + PaymentReview * counts.Pass_Review.Value)
    End Sub

    Protected Overrides Sub LocalNodes()
        'Detailed information grouped
        Dim rows As DataRow() = _AuditTable.Select("Enabled = True AND Included = True", "Surname, Forename, DateOfBirth")
        Dim regNode As New TreeNode("Anticipatory care register")

        For Each prow As AuditData.AnticCare_PatientsRow In rows
            Dim pNode As TreeNode = nodes.getNode(prow.NodeID)
            If pNode IsNot Nothing Then

                regNode.Nodes.Add(pNode)
            End If
        Next
        regNode.Expand()
        AddTreeNode(regNode)

        ' The excluded group appears only when AuditPatient filed at least one patient under it.
        If Excluded.Nodes.Count > 0 Then
            AddTreeNode(Excluded)
        End If

    End Sub
    ''' <summary>
    ''' The parameter names must match the fields defined in hi_AntiCare_Register, and the data
    ''' source is the whole audit table rather than the filtered rows.
    ''' </summary>
    Protected Sub RegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRegister.Click, MenuRegister.Click
        Dim rpt As New hi_AntiCare_Register
        Dim repform As New Reports("Anticipatory Care Register Report", rpt)
        rpt.SetDataSource(_AuditTable)
        rpt.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        rpt.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        rpt.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)
        repform.Show()
    End Sub
    Protected WithEvents BtnRegister As New Button
    Protected WithEvents MenuRegister As New ToolStripMenuItem("Register")

    ''' <summary>
    ''' Plain-text version of part of the CompleteAudit summary, built from the same counters, so it
    ''' is only current after an audit has run.
    ''' </summary>
    Public Overrides ReadOnly Property Summary() As String
        Get
            Return "Anticipatory Care" & vbCrLf & vbCrLf & "Number of patients on the register: " & counts.Patients.Value _
                   & vbCrLf & "Number of patients deceased\deducted: " & counts.DeceasedDeducted.Value _
            & vbCrLf & "Number of patients identified who are in a care home: " & counts.Ident_Care.Value _
        & vbCrLf & "Total number of valid ACPA: " & counts.Total_Identified_This_Year.Value _
        & vbCrLf & "Number of patients who have been reviewed: " & counts.Patients_Reviewed.Value _
        & vbCrLf & "Number of patients awaiting review: " & counts.No_Review.Value _
        & vbCrLf & "Number of Care Home ACPA during current financial year: " & counts.Total_CareHome_ACPA_This_Period.Value _
        & vbCrLf & "Number of Other ACPA during current financial year: " & counts.Total_Other_ACPA_This_Period.Value _
        & vbCrLf & "Number of Care Home Reviews during current financial year: " & counts.Patients_CareHome_Rev_This_Period.Value _
        & vbCrLf & "Number of Other Reviews during current financial year: " & counts.Patients_Other_Rev_This_Period.Value
        End Get
    End Property
    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Only Excluded is recreated here; whatever happens to counts is left to MyBase.ResetService.
    ''' </summary>
    Public Overrides Sub ResetService()
        MyBase.ResetService
        Excluded = new TreeNode()

    End Sub
#End Region


End Class
