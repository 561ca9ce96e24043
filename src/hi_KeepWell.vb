Public Class hi_KeepWell
    Inherits EnhancedService

    ' Nothing in src/ names Keep Well's read codes, criteria or fee. 6892. is taken as the Keep
    ' Well health check because it is the one code in the basket audit's trigger list
    ' (hi_basket_audit.vb) that no other service uses. This is an assumption, not a given: change
    ' the code here only.
    Private Const HealthCheckCode As String = "6892."

    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Keep Well", False)
        ' Field initializers run after MyBase.New returns, so counts already exists here, and the
        ' base class and this class share one KeepWellCounts object.
        MyBase.counts = counts
        MyBase.readcodes.AddTrigger(HealthCheckCode)
    End Sub

    Protected counts As New KeepWellCounts

    ''' <summary>
    ''' One row per health check. A patient is included once, on the row of their first check in
    ''' the audit period, and that node lists all of their checks in the period. Other rows are
    ''' left out of the register.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As System.Data.DataRow) As Boolean
        Dim pRow As AuditData.KWpatientsRow = CType(PatientRow, AuditData.KWpatientsRow)

        Dim checks As New List(Of DataRow)
        For Each check As DataRow In _AuditTable.Select("PatientKey = '" & pRow.PatientKey.Replace("'", "''") & "'", "StartDate ASC")
            Dim checkDay As Date = CDate(check("StartDate")).Date
            If checkDay >= SVToolMain.AuditStart.Date And checkDay <= SVToolMain.AuditEnd.Date Then checks.Add(check)
        Next
        pRow.Included = checks.Count > 0 AndAlso checks(0) Is PatientRow
        If Not pRow.Included Then Return False

        Dim PatientBase As New TreeNode
        PatientBase.Text = pInfo.NodeText
        PatientBase.ForeColor = Color.BlueViolet

        pInfo.AllowDebug = False
        pInfo.AllowForceClaim = False
        PatientBase.Tag = pInfo

        counts.Patients.Incriment()

        For Each check As DataRow In checks
            SVToolMain.addNode(PatientBase, SVToolMain.TreeIcon.New_note, CDate(check("StartDate")).ToString("dd/MM/yyyy") & " - Keep Well health check", "Read code: " & check("ReadCode"), "Keep Well", Color.DarkGray)
        Next

        ' LocalNodes finds the patient's node again through this NodeID.
        pRow.NodeID = MyBase.nodes.addNode(PatientBase)
        Return True
    End Function

    Protected Overrides Sub CompleteAudit()
        MyBase.output.AddSummary("Number of patients with a Keep Well health check", counts.Patients.Value)
        ' The register has no fee, so the income is 0.
        SVToolMain.AddToFinancial(_MainDataSet, ServiceName, counts.Patients.Value, BudgetValue, 0)
    End Sub

    Protected Overloads Overrides Sub LocalNodes()
        Dim patients As System.Data.DataRow() = _AuditTable.Select("Enabled = True AND Included = True", "Surname, Forename, DateOfBirth")

        Dim nodeBase As New TreeNode("Keep Well Health Checks")

        For Each pRow As AuditData.KWpatientsRow In patients
            Dim subNode As TreeNode = nodes.getNode(pRow.NodeID)
            If Not subNode Is Nothing Then nodeBase.Nodes.Add(subNode)
        Next
        nodeBase.Expand()

        AddTreeNode(nodeBase)
    End Sub

    Public Overrides ReadOnly Property Summary() As String
        Get
            Return "Keep Well" & vbNewLine & vbNewLine & _
            "Number of patients with a Keep Well health check: " & counts.Patients.Value
        End Get
    End Property

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ("")
        End Get
    End Property

    Protected Class KeepWellCounts
        Inherits CountsClass

        Sub New()
            MyBase.New()
        End Sub

        Public Patients As CountItem = NewCount()

    End Class

End Class
