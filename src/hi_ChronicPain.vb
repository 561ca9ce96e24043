' Audits the patients on a chronic pain register. For each patient row the base service passes in,
' AuditPatient builds a tree node holding the registration entry and at most one referral entry.
' It also increments the shared counters and stores the node's ID on the row. LocalNodes later
' rebuilds the visible tree from those stored IDs, and CompleteAudit and Summary report the two
' counters. The Register button or menu item opens a printed register bound to the same audit
' table.
Imports EScroSVNew


Public Class hi_ChronicPain
    Inherits EnhancedService

    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Chronic Pain", False)
        ' Field initialisers have already run at this point, so this points the base class's
        ' counts at the same PainCounts object that AuditPatient increments.
        MyBase.counts = counts
        MyBase.readcodes.AddTrigger("R00zC")
        ' Registers the "Referral" code group, which AuditPatient later turns into a row filter
        ' through GetWhere("Referral").
        readcodes.Add("Referral", "", 1, "8H69.")

        BtnRegister.Text = "Register"

        AddReportButtons(BtnRegister)
        AddReportMenuItems(MenuRegister)
    End Sub

    Private WithEvents BtnRegister As New Button
    Private WithEvents MenuRegister As New ToolStripMenuItem("Register")

    Protected counts As New PainCounts

    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As System.Data.DataRow) As Boolean
        Dim pRow As AuditData.Chronic_Pain_PatientsRow = CType(PatientRow, AuditData.Chronic_Pain_PatientsRow)


        Dim PatientBase As New TreeNode


        PatientBase.Text = pInfo.NodeText
        PatientBase.ForeColor = Color.BlueViolet

        pInfo.AllowDebug = False
        pInfo.AllowForceClaim = False
        PatientBase.Tag = pInfo

        ' Every patient passed in is counted as on the register, while referral is counted
        ' separately below.
        counts.OnPainRegister.Incriment()

        SVToolMain.addNode(PatientBase, SVToolMain.TreeIcon.New_note, pRow.StartDate.ToString("dd/MM/yyyy") & " - Added to Chronic Pain Register", "Read code: " & pRow.Readcode, "Chronic Pain Register", Color.DarkGray)


        ' This local shadows the inherited readcodes field, which is why the filter on the next
        ' line has to reach the field through MyBase.
        Dim readcodes As RCData.ReadcodesDataTable = CType(GetPatientsReadcodes(pRow.PatientKey), RCData.ReadcodesDataTable)

        Dim ReferralCodes As RCData.ReadcodesRow() = CType(readcodes.Select(MyBase.readcodes.GetWhere("Referral"), "StartDate ASC"), RCData.ReadcodesRow())

        Dim Referred As Boolean = False

        ' Rows come in ascending date order, so the first one on or after the registration day is
        ' taken, and Exit For keeps it to one node and one count per patient. For example, a
        ' patient registered on 10/03 with referrals on 01/02 and 15/04 records only 15/04. A
        ' referral dated 10/03 itself also counts, because both sides are compared as dates only.
        For Each rc As RCData.ReadcodesRow In ReferralCodes
            If rc.StartDate.Date >= pRow.StartDate.Date Then
                Referred = True
                SVToolMain.addNode(PatientBase, SVToolMain.TreeIcon.New_note, rc.StartDate.ToString("dd/MM/yyyy") & " - Referral to Chronic Pain Management", "Read code: " & rc.Readcode, "Referral", Color.DarkGray)
                pRow.ReferralDate = rc.StartDate.Date
                Exit For
            End If
        Next
        If Referred Then counts.Referred.Incriment()

        ' LocalNodes uses the stored NodeID to find this node again.
        pRow.NodeID = MyBase.nodes.addNode(PatientBase)
        Return True
    End Function

    Protected Overrides Sub CompleteAudit()
        MyBase.output.AddSummary("Number of patients on the chronic pain register", counts.OnPainRegister.Value)
        MyBase.output.AddSummary("Number of patients who were referred", counts.Referred.Value)
    End Sub

    Protected Overloads Overrides Sub LocalNodes()
        ' Only enabled rows are shown, in surname, forename and birth-date order; a row whose
        ' NodeID finds no node is skipped.
        Dim patients As System.Data.DataRow() = _AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")

        Dim nodeBase As New TreeNode("Chronic Pain Register")

        For Each pRow As AuditData.Chronic_Pain_PatientsRow In patients
            Dim subNode As TreeNode = nodes.getNode(pRow.NodeID)
            If Not subNode Is Nothing Then nodeBase.Nodes.Add(subNode)
        Next
        nodeBase.Expand()

        AddTreeNode(nodeBase)
    End Sub

    Public Overrides ReadOnly Property Summary() As String
        Get
            Return "Chronic Pain Management" & vbNewLine & vbNewLine & _
            "Number of patients on the chronic pain register: " & counts.OnPainRegister.Value & vbNewLine & _
            "Number of patients referred to chronic pain management: " & counts.Referred.Value
        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ("")
        End Get
    End Property

    Private Sub RegisterReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRegister.Click, MenuRegister.Click
        ' The data source is set before the three parameter values are added and the form is
        ' shown; the parameter names must match those defined in the register report.
        Dim reportform As New Reports

        Dim rep As New hi_ChronicPain_Register

        reportform.CrystalReportViewer1.ReportSource = rep

        rep.SetDataSource(MyBase._AuditTable)
        rep.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        rep.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        rep.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        reportform.Show()
    End Sub

    Protected Class PainCounts
        Inherits CountsClass

        Sub New()
            MyBase.New()
        End Sub

        Public OnPainRegister As CountItem = NewCount()
        Public Referred As CountItem = NewCount()

    End Class

End Class
