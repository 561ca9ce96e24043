''' <summary>
''' Audits minor surgery and Implanon claims. doAudit works through the rows that FillPatients puts
''' into AuditTable and compares each row's date with that patient's procedure and consent read
''' codes. Each incident is recorded twice: as a Procedure under a Patient for the tree views, and
''' as a row in MinSurResults for the payment report, while counts and running pound totals feed the
''' summary, criteria and financial output. The grouping views and both reports only read what
''' doAudit leaves behind, and createNodes and ToggleErrors do nothing until AuditState is set at
''' the end of doAudit. The constructor has to run first, because it registers the read codes,
''' result columns and tab controls that every later step uses, and DebugPatient re-examines one
''' patient's codes separately for the debug table.
''' </summary>
Public Class hi_MinorSurgery_old

    '*************************************************
    'Minor surgery which results in no consultation
    ' Requires a valid consent for surgery
    '*************************************************

    'Errors in audit
    Private HasFails As Boolean = False
    ''' <summary>
    ''' TriggerErrors is handed to FillPatients, which adds its own entries. UnhandledErrors gets
    ''' one child for each audit row whose processing threw inside doAudit. Neither tree is shown
    ''' until after the audit, through ToggleErrors or createNodes.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")
    ''' <summary>
    ''' Filled in the constructor under the categories "Procedure", "Consent" and "Diagnosis", each
    ''' entry carrying a numeric flag. GetWhere builds the row filters used with DataTable.Select,
    ''' and GetFlag maps a matched code back to its flag, which drives every type decision in
    ''' doAudit and DebugPatient.
    ''' </summary>
    Protected ReadCodes As New EScroSVNew.readCodeList
    Private output As New EScroSVNew.outputDisplay

    'Payment constants
    Private Const PaymentIUCDfit As Double = 79.92
    ''' <summary>
    ''' PaymentCut is applied to incisions, excisions and Implanon removals, PaymentInj to
    ''' injections, and PaymentIUCDfit to Implanon insertions. doAudit and AddResult each hold this
    ''' mapping separately, so changing a rate or a type's rate means editing both.
    ''' </summary>
    Private Const PaymentCut As Double = 85.24
    Private Const PaymentInj As Double = 42.62
    ''' <summary>
    ''' These names are passed as the export service name in doAudit. The two Implanon names also
    ''' serve as procedure names in Procedure.ProcedureName and NodeText and in the results table.
    ''' </summary>
    Private Const ServNameInc As String = "Minor Surgery: Incision"
    Private Const ServNameExc As String = "Minor Surgery: Excision"
    Private Const ServNameInj As String = "Minor Surgery: Injection"
    Private Const ServNameImpIns As String = "Implanon Insertion"
    Private Const ServNameImpRem As String = "Implanon Removal"

    'Codes required for service
    Private Const ServiceCodeCut As String = ""
    Private Const ServiceCodeInj As String = ""
    Private Const ServiceCodeIUCD As String = ""

    'Audit state
    Dim AuditState As Boolean
    ''' <summary>
    ''' These labels are the keys doAudit increments and the public properties read. The bare type
    ''' keys (Incision, Excision and so on) count incidents whether they pass or fail. "Procedure"
    ''' counts incidents with a same-day procedure code. "Unspecified" counts trigger rows with
    ''' none, and each of those is also counted under "Fail".
    ''' </summary>
    Protected counts As New EScroSVNew.CountObject("Pass", "Fail", "Consent", "Procedure", "Incision", "Excision", "Injection", "ImplanonIns", "ImplanonRem", "Unspecified", "IncisionPass", "IncisionFail", "ExcisionPass", "ExcisionFail", "InjectionPass", "InjectionFail", "ImplanonInsPass", "ImplanonInsFail", "ImplanonRemPass", "ImplanonRemFail")
    ''' <summary>
    ''' Collects the per-patient criteria that DebugPatient builds, and later copies them into the
    ''' dataset's "Debug" table.
    ''' </summary>
    Private MinorSurgDebug As New EScroSVNew.ServiceDebug("Minor Surgery and Implanon")
    Private Tab As EScroSVNew.ServiceTab

    'Buttons for overview tab
    Private WithEvents btnPayment As New Button
    Private WithEvents btnFails As New Button

    'Tree node structure
    Dim nodes As New EScroSVNew.ServiceNodes
    ''' <summary>
    ''' createNodes picks the tree grouping from whichever of these is checked. The constructor
    ''' checks the Procedure button by default.
    ''' </summary>
    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByProcedure As New RadioButton

    ''' <summary>
    ''' MainDataSet is the dataset passed in by the caller. Its "ReadCodes" table holds the coded
    ''' entries searched per patient, and it is also handed to the SVToolMain helpers that record
    ''' fails, export lines and financial totals.
    ''' </summary>
    Protected MainDataSet As DataSet
    Protected AuditTable As DataTable

    Private errorMenu As ToolStripMenuItem
    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' Built with the payment and fails items as children, so the two report handlers can be
    ''' reached from the host's reports menu as well as from the tab buttons.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Minor Surgery and Implanon", Nothing, menuPayment, menuFails)
    ''' <summary>
    ''' Starts True and is cleared only when doAudit finds at least one audit row, so it also reads
    ''' True before any audit has run.
    ''' </summary>
    Dim a_noPatients As Boolean = True

    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The Contains check makes repeated calls harmless, because the submenu is added to the
        ' host menu only once.
        If reportsMenu.DropDownItems.Contains(menuReports) = False Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub
    'Class containing details of a patient
    Protected Class Patient

        'Patient details
        Private p_PatientKey As String
        ''' <summary>
        ''' Patient holds one person's display details together with one Procedure per incident that
        ''' doAudit found for them. GetPatient keys patients by PatientKey, so all audit rows for a
        ''' person share one instance.
        ''' </summary>
        Private p_Surname As String
        Private p_Forename As String
        Private p_DateOfBirth As Date
        Private p_CHInumber As String = ""
        Private p_SeenBy As String
        ''' <summary>
        ''' Cleared by Disable when processing one of this patient's rows throws. All three grouping
        ''' methods then skip the patient entirely, including incidents recorded before the failure.
        ''' </summary>
        Private p_enabled As Boolean = True

        'Procedures carried out on patient
        Private p_Procedures As New Collection(Of Procedure)
        Public ReadOnly Property PatientsProcedures() As Collection(Of Procedure)
            Get
                Return p_Procedures
            End Get
        End Property
        ''' <summary>
        ''' Reads display fields from the first audit row seen for the patient. Later rows for the
        ''' same key never update these values.
        ''' </summary>
        Public Sub New(ByVal PatientRow As DataRow)
            ' The name is lowered before ToTitleCase because ToTitleCase leaves all-uppercase
            ' words untouched. Lowering first turns "SMITH" into "Smith".
            p_Surname = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PatientRow.Item("Surname").ToString.ToLower)
            p_Forename = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(PatientRow.Item("Forename").ToString.ToLower)
            ' A null DateOfBirth fails the conversion to Date. Inside doAudit that exception
            ' reaches the row's catch block and is listed under unhandled errors.
            p_DateOfBirth = PatientRow.Item("DateOfBirth")
            Dim SeenByCode As String
            Dim SeenByName As String
            ' A null CHI number leaves the field as "". The node-building methods test for "" to
            ' decide whether to append the "; CHI:" part.
            If Not IsDBNull(PatientRow.Item("CHINumber")) Then p_CHInumber = PatientRow.Item("CHINumber")
            p_PatientKey = PatientRow.Item("PatientKey")
            SeenByCode = PatientRow.Item("SeenByClinicianCode")
            SeenByName = PatientRow.Item("SeenByName")
            ' With a name N and a code C the result is "N (C)". With an empty name only C is
            ' shown.
            If SeenByName = "" Then
                p_SeenBy = SeenByCode
            Else
                p_SeenBy = SeenByName & " (" & SeenByCode & ")"
            End If
        End Sub

        'Patient details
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

        'Add a procedure
        Public Function NewProcedure(ByVal ProcedureDate As DateTime) As Procedure
            ' Each call appends a new incident, even for a date already present. doAudit calls it
            ' once per matched procedure code, so two procedure codes on the same day produce two
            ' separate incidents.
            Dim createdProcedure As New Procedure(ProcedureDate)
            p_Procedures.Add(createdProcedure)
            Return createdProcedure
        End Function

        'Function to create the patient node
        Public ReadOnly Property PatientNode() As TreeNode
            Get
                ' A new tree is built on every read of this property, and nothing is cached.
                ' GroupByPatient can therefore read it again after Tab.clearTree without reusing
                ' nodes that were already detached.
                Dim p_Node As New TreeNode
                Dim dataNode As TreeNode
                Dim treeInfo As EScroSVNew.TreeInfo

                If p_CHInumber = "" Then
                    p_Node.Text = p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy")
                Else
                    p_Node.Text = p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & p_CHInumber
                End If
                p_Node.ForeColor = Color.BlueViolet
                ' The TreeInfo tag carries the patient's identity and marks this as a main node
                ' with debug allowed, which the tab code uses to offer per-patient actions.
                treeInfo = New EScroSVNew.TreeInfo(p_Surname, p_Forename, p_DateOfBirth, p_CHInumber, p_PatientKey, "Minor Surgery")
                p_Node.Tag = treeInfo
                treeInfo.IsMainNode = True
                treeInfo.AllowDebug = True
                treeInfo.ToolTipTitle = p_Surname & ", " & p_Forename

                For Each thisEvent In p_Procedures
                    ' An incident is shown green only when both the procedure code and the consent
                    ' were found. Either one missing makes the whole incident line red.
                    If thisEvent.PassConsent And thisEvent.PassProcedure Then
                        dataNode = EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & thisEvent.ProcedureName, , , Color.DarkGreen)
                    Else
                        dataNode = EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Fail, thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & thisEvent.ProcedureName, , , Color.Red)
                    End If
                    If thisEvent.PassProcedure Then
                        ' Diagnosis children are attached only under a passing procedure line,
                        ' because AddDiagNodes needs the node returned by addNode.
                        thisEvent.AddDiagNodes(EScroSVNew.SVToolMain.addNode(dataNode, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & thisEvent.NodeText, "Read code: " & thisEvent.ProcedureReadCode, "Procedure", Color.DarkGreen))
                    Else
                        EScroSVNew.SVToolMain.addNode(dataNode, EScroSVNew.SVToolMain.TreeIcon.Fail, thisEvent.NodeText, "Must be recorded on same date as enhanced service", "Procedure", Color.Red)
                    End If
                    If thisEvent.PassConsent Then
                        EScroSVNew.SVToolMain.addNode(dataNode, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ConsentDate.ToString("dd/MM/yyyy") & " - Consent", "Read code: " & thisEvent.ConsentReadCode, "Consent", Color.DarkGreen)
                    Else
                        ' When consent is missing there is no date or code to show, so a fixed
                        ' explanatory line takes its place.
                        EScroSVNew.SVToolMain.addNode(dataNode, EScroSVNew.SVToolMain.TreeIcon.Fail, "Consent not recorded", "Consent is required no more than 28 days prior", "Consent", Color.Red)
                    End If
                Next

                'Return the completed patient node
                Return p_Node
            End Get
        End Property

        'Function to create the patient node
        Public Sub AddProcedureNodes(ByVal IncisionNode As TreeNode, ByVal ExcisionNode As TreeNode, ByVal InjectionNode As TreeNode, ByVal ImplanonInsertionNode As TreeNode, ByVal ImplanonRemovalNode As TreeNode, ByVal UnspecifiedNode As TreeNode)
            Dim p_Node As TreeNode
            Dim treeInfo As EScroSVNew.TreeInfo

            For Each thisEvent In p_Procedures
                ' Unlike PatientNode, this creates one top-level node per incident, with the
                ' procedure date first in the text. The same patient can therefore appear several
                ' times within one group.
                p_Node = New TreeNode
                If p_CHInumber = "" Then
                    p_Node.Text = thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy")
                Else
                    p_Node.Text = thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & p_CHInumber
                End If
                p_Node.ForeColor = Color.BlueViolet
                treeInfo = New EScroSVNew.TreeInfo(p_Surname, p_Forename, p_DateOfBirth, p_CHInumber, p_PatientKey, "Minor Surgery / Implanon")
                p_Node.Tag = treeInfo
                treeInfo.IsMainNode = True
                treeInfo.AllowDebug = True
                treeInfo.ToolTipTitle = p_Surname & ", " & p_Forename

                If thisEvent.PassProcedure And thisEvent.PassConsent Then
                    p_Node.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
                    p_Node.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
                Else
                    p_Node.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail
                    p_Node.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail
                    ' Only failing incidents are flagged as allowing a forced claim, so passing
                    ' ones never offer that option.
                    treeInfo.AllowForceClaim = True
                End If

                If thisEvent.PassProcedure Then
                    thisEvent.AddDiagNodes(EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & thisEvent.NodeText, "Read code: " & thisEvent.ProcedureReadCode, "Procedure", Color.DarkGreen))
                Else
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Fail, thisEvent.NodeText, "Must be recorded on same date as enhanced service", "Procedure", Color.Red)
                End If

                If thisEvent.PassConsent Then
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ConsentDate.ToString("dd/MM/yyyy") & " - Consent", "Read code: " & thisEvent.ConsentReadCode, "Consent", Color.DarkGreen)
                Else
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Fail, "Consent not recorded", "Consent is required no more than 28 days prior", "Consent", Color.Red)
                End If

                ' The flags follow Procedure.ProcedureName: 1 incision, 2 excision, 3 injection, 5
                ' insertion, 6 removal. Type 0, set for trigger rows with no procedure, and any
                ' other value land under Unspecified.
                Select Case thisEvent.ProcedureType
                    Case 1
                        IncisionNode.Nodes.Add(p_Node)
                    Case 2
                        ExcisionNode.Nodes.Add(p_Node)
                    Case 3
                        InjectionNode.Nodes.Add(p_Node)
                    Case 5
                        ImplanonInsertionNode.Nodes.Add(p_Node)
                    Case 6
                        ImplanonRemovalNode.Nodes.Add(p_Node)
                    Case Else
                        UnspecifiedNode.Nodes.Add(p_Node)
                End Select
            Next
        End Sub

        'Function to create the patient node
        Public Sub AddPassFailNodes(ByVal PassNode As TreeNode, ByVal FailNode As TreeNode)
            Dim p_Node As TreeNode
            Dim treeInfo As EScroSVNew.TreeInfo

            ' One node per incident goes to PassNode when both procedure and consent passed, and
            ' to FailNode otherwise. Child lines are built as in AddProcedureNodes.
            For Each thisEvent In p_Procedures
                p_Node = New TreeNode
                If p_CHInumber = "" Then
                    p_Node.Text = thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy")
                Else
                    p_Node.Text = thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & p_Surname & ", " & p_Forename & " ; DOB: " & p_DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & p_CHInumber
                End If
                p_Node.ForeColor = Color.BlueViolet
                treeInfo = New EScroSVNew.TreeInfo(p_Surname, p_Forename, p_DateOfBirth, p_CHInumber, p_PatientKey, "Minor Surgery")
                p_Node.Tag = treeInfo
                treeInfo.IsMainNode = True
                treeInfo.AllowDebug = True
                treeInfo.ToolTipTitle = p_Surname & ", " & p_Forename

                If thisEvent.PassProcedure And thisEvent.PassConsent Then
                    p_Node.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
                    p_Node.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
                    PassNode.Nodes.Add(p_Node)
                Else
                    p_Node.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail
                    p_Node.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail
                    FailNode.Nodes.Add(p_Node)
                End If

                If thisEvent.PassProcedure Then
                    thisEvent.AddDiagNodes(EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ProcedureDate.ToString("dd/MM/yyyy") & " - " & thisEvent.NodeText, "Read code: " & thisEvent.ProcedureReadCode, "Procedure", Color.DarkGreen))
                Else
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Fail, thisEvent.NodeText, "Must be recorded on same date as enhanced service", "Procedure", Color.Red)
                End If

                If thisEvent.PassConsent Then
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Pass, thisEvent.ConsentDate.ToString("dd/MM/yyyy") & " - Consent", "Read code: " & thisEvent.ConsentReadCode, "Consent", Color.DarkGreen)
                Else
                    EScroSVNew.SVToolMain.addNode(p_Node, EScroSVNew.SVToolMain.TreeIcon.Fail, "Consent not recorded", "Consent is required no more than 28 days prior", "Consent", Color.Red)
                End If
            Next
        End Sub

        'Class to hold patient procedure details
        Public Class Procedure
            ''' <summary>
            ''' p_StartDate is the trigger date passed to NewProcedure. p_Type stays 0 unless
            ''' doAudit sets a flag, and 0 is what marks an incident as unspecified.
            ''' </summary>
            Private p_StartDate As New Date
            Private p_ReadCode As String = ""
            Private p_Type As Integer = 0
            Private p_Diags As New Collection(Of Diagnosis)

            Public Sub New(ByVal ESdate As Date)
                p_StartDate = ESdate
            End Sub

            ''' <summary>
            ''' c_StartDate keeps the Date default (its minimum value) until a consent is found.
            ''' doAudit's second consent search compares against it, so any in-window date beats the
            ''' default.
            ''' </summary>
            Private c_ReadCode As String = ""
            Private c_StartDate As New Date

            'Procedures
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
            ''' ProcedureName is the short label used in PatientNode's incident line. NodeText is
            ''' the longer label used on the procedure child line.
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
                            Return ServNameImpIns
                        Case 6
                            Return ServNameImpRem
                        Case Else
                            Return "Unspecified"
                    End Select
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
                            Return ServNameImpIns
                        Case 6
                            Return ServNameImpRem
                        Case Else
                            Return "Procedure not recorded"
                    End Select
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
            Public Property ConsentDate() As Date
                Get
                    Return c_StartDate
                End Get
                Set(ByVal value As Date)
                    c_StartDate = value
                End Set
            End Property
            Public ReadOnly Property PassProcedure() As Boolean
                Get
                    ' Passing depends only on a procedure code having been stored. doAudit stores
                    ' one for every matched procedure, so only the type-0 incident fails here.
                    If p_ReadCode <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
            End Property
            Public ReadOnly Property PassConsent() As Boolean
                Get
                    ' Consent passes once doAudit has stored a consent code. That happens only for
                    ' a consent dated within the 28 days up to the procedure date.
                    If c_ReadCode <> "" Then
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
                ' Diagnoses are drawn greyed with the inactive icon as information only; they
                ' never affect pass or fail.
                For Each thisdiag In p_Diags
                    EScroSVNew.SVToolMain.addNode(ParentNode, EScroSVNew.SVToolMain.TreeIcon.Inactive, thisdiag.Description, "Read code: " & thisdiag.ReadCode, , Color.DarkGray)
                Next
            End Sub
            Public Sub AddDiag(ByVal Description As String, ByVal Readcode As String)
                p_Diags.Add(New Diagnosis(Description, Readcode))
            End Sub

            'Class to contain diagnosis information for procedures
            Private Class Diagnosis
                ''' <summary>
                ''' A private pair of description and read code. Procedures create these only
                ''' through AddDiag.
                ''' </summary>
                Private d_Description As String
                Private d_ReadCode As String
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

    'Collection of patients
    Protected MinSur_Patients As New Collection(Of Patient)
    ''' <summary>
    ''' A linear search by PatientKey, so the cost grows with the number of patients collected. With
    ''' CreateNew set to False an unknown key returns Nothing instead of creating and storing a new
    ''' patient.
    ''' </summary>
    Private Function GetPatient(ByVal PatientRow As DataRow, Optional ByVal CreateNew As Boolean = True) As Patient
        Dim PatientKey As String = PatientRow.Item("PatientKey")
        For Each thisPatient As Patient In MinSur_Patients
            If thisPatient.PatientKey = PatientKey Then Return thisPatient
        Next
        If CreateNew Then
            Dim newPatient As New Patient(PatientRow)
            MinSur_Patients.Add(newPatient)
            Return newPatient
        Else
            Return Nothing
        End If
    End Function
    Public ReadOnly Property getTab() As TabPage
        Get
            ' Tab is only assigned in the constructor, so this depends on construction having
            ' finished.
            Return Tab.GetTab
        End Get
    End Property

    Public Sub renderOutput()
        ' Draws the summary, criteria, money and icon lines that doAudit queued into output.
        ' Before an audit has run there is nothing queued to render.
        output.render(Tab)
    End Sub

    Public ReadOnly Property GetTriggers() As String()
        Get
            Return ReadCodes.GetTriggers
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
    Public ReadOnly Property TotalClaims()
        Get
            ' Reads the overall "Pass" counter, so it includes both minor surgery and Implanon
            ' incidents.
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
    Public ReadOnly Property UnknownFails() As Integer
        Get
            ' Every unspecified incident is also counted in TotalFails, so the two figures
            ' overlap.
            Return counts.GetCount("Unspecified")
        End Get
    End Property
    ''' <summary>
    ''' Shows or hides the two error trees, but only after an audit has completed. Only a tree that
    ''' has children is added, collapsed; removal is also skipped for an empty tree because it was
    ''' never added.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        'Provide errors as nodes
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
    ''' <summary>
    ''' Runs the whole audit on the given background worker and reports progress as a percentage. It
    ''' fills the Patient collection, MinSurResults, counts and output, and records fails, exports
    ''' and financial lines in MainDataSet. It sets AuditState at the end even when no rows were
    ''' found, and returns the total number of passing incidents across all five procedure types.
    ''' </summary>
    Public Overridable Function doAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        ' *****************************************************************
        '   It takes the audit table, and goes though each and every    *
        '   row calculating the payment due for that particular patient *
        ' *****************************************************************

        'Date variable set
        'timed counter
        Dim startTime As Date = Now

        'Variables required for audit
        Dim thisMonthsBudget As Decimal
        Dim yearsBudget As Decimal

        'Figures for summary node
        Dim SummaryPass_Pounds As Decimal = 0
        Dim SummaryImplanonPass_Pounds As Decimal = 0
        Dim SummaryFail_Pounds As Decimal = 0
        Dim SummaryImplanonFail_Pounds As Decimal = 0

        'Carry out usual audit procedures
        EScroSVNew.SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors)

        'Calculate the budget for the period
        yearsBudget = (EScroSVNew.SVToolMain.ServiceControls.getBudget("MinorSurgery"))
        ' The annual budget is scaled to the audit length in months. For example, a yearly budget
        ' of 1200 over a 3-month audit gives 1200 * 3 / 12 = 300.
        thisMonthsBudget = (yearsBudget * EScroSVNew.SVToolMain.AuditDuration) / 12

        'Variables to hold information for audit function
        Dim progressFraction As Decimal
        Dim progressIncrement As Decimal

        'Carry on with the audit if patients found
        If AuditTable.Rows.Count > 0 Then

            'Audit process begins here, set variables
            progressIncrement = 100 / AuditTable.Rows.Count
            ' Each audit row advances progress by an equal share. With 8 rows the increment is
            ' 12.5, so the worker is told 12.5, 25, and so on up to 100.
            progressFraction = 0
            EScroSVNew.SVToolMain.SetStatusText("Minor Surgery and Implanon: Beginning Audit")
            ' Cleared here rather than after the loop, so NoPatients reads False even if every row
            ' goes on to fail.
            a_noPatients = False

            'Select the patients in date order with ES trigger readcodes
            For Each filteredRow As DataRow In AuditTable.Select("", "Surname, Forename, StartDate")
                'Begin payment procedures
                Try
                    ' Each audit row is one trigger entry. The time part is dropped so that every
                    ' date comparison below works by whole day.
                    Dim StartDate As Date = filteredRow.Item("StartDate")
                    Dim StartDateOnly As Date = StartDate.Date
                    ' The first row for a patient creates the Patient, and later rows with the
                    ' same key add incidents to that same instance.
                    Dim thisPatient As Patient = GetPatient(filteredRow)
                    EScroSVNew.SVToolMain.SetStatusText("Minor Surgery and Implanon: Auditing " & thisPatient.Surname & ", " & thisPatient.Forename)

                    'While processing a patient, create a table mapped on ReadCodes
                    '   for ease of selecting information for processing
                    Dim resultsTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' The unique key on (Readcode, StartDate) makes ImportRow throw for a repeat,
                    ' and the catch below silently drops it. The same code entered twice with the
                    ' same timestamp therefore counts once, while the same code at two different
                    ' times on one day is kept twice.
                    resultsTable.Constraints.Add("Main", {resultsTable.Columns("Readcode"), resultsTable.Columns("StartDate")}, True)
                    ' Single quotes in the key are doubled so the value stays a valid string
                    ' literal inside the Select filter expression.
                    For Each readrow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & thisPatient.PatientKey.Replace("'", "''") & "'")
                        Try
                            resultsTable.ImportRow(readrow)
                        Catch ex As Exception
                            'Just catch errors
                        End Try
                    Next
                    'Create variables to handle events involved with each enhanced service visit
                    Dim ESnode As TreeNode = Nothing
                    Dim ESDiagnosis() As DataRow
                    Dim ESProcedure() As DataRow
                    Dim ESConsent() As DataRow

                    'Find the enhanced service visit
                    ESProcedure = resultsTable.Select(ReadCodes.GetWhere("Procedure"), "StartDate DESC")

                    ' ESConsent holds the consent codes registered with flag 1, used for minor
                    ' surgery. ESDiagnosis, despite its name, holds the flag-2 consent codes, used
                    ' for Implanon. Both are newest first, so the first in-window row found is the
                    ' latest qualifying consent.
                    ESConsent = resultsTable.Select(ReadCodes.GetWhere("Consent", 1), "StartDate DESC")
                    ESDiagnosis = resultsTable.Select(ReadCodes.GetWhere("Consent", 2), "StartDate DESC")

                    Dim thisFlag As Integer = 0
                    Dim validES As Boolean = False

                    ' Procedure codes on other days are ignored for this trigger row. A procedure
                    ' only counts when its date equals the trigger's date, and each such code
                    ' becomes its own incident.
                    If ESProcedure.Length > 0 Then
                        For Each dr As DataRow In ESProcedure
                            Dim duplicatecode As Boolean = False
                            ' When this row is "61KA." and a "7G2AG" row shares its date, the pair
                            ' counts as one insertion. Continue For then skips only this row, so
                            ' the partner row records the insertion and later rows are still
                            ' examined. The order of same-date rows is not fixed by the
                            ' "StartDate DESC" sort.
                            For Each dr2 As DataRow In ESProcedure
                                If CDate(dr("StartDate")).Date = CDate(dr2("StartDate")).Date Then
                                    If dr("readCode") = "61KA." And dr2("readCode") = "7G2AG" Then duplicatecode = True
                                End If
                            Next
                            If duplicatecode Then Continue For
                            Dim thisDate As Date = CDate(dr("StartDate")).Date
                            ' validES records that at least one same-day procedure was found. If
                            ' none is found, the unspecified branch after this loop handles the
                            ' row instead.
                            If thisDate = StartDateOnly Then
                                validES = True

                                'Add a procedure
                                Dim thisProcedure = thisPatient.NewProcedure(thisDate)

                                'Find which procedure has been done
                                thisFlag = ReadCodes.GetFlag(dr("readCode"))
                                ' The flag and the fields set below are written back onto the
                                ' audit row, so that row also carries the outcome.
                                filteredRow.Item("Type") = thisFlag

                                ' Only minor surgery types collect diagnoses. The "Diagnosis"
                                ' codes are filtered by the same flag, and only same-day entries
                                ' are attached to the procedure for display.
                                If thisFlag >= 1 And thisFlag <= 3 Then
                                    Dim diagRecords() As DataRow = resultsTable.Select(ReadCodes.GetWhere("Diagnosis", thisFlag), "StartDate DESC")
                                    If diagRecords.Length > 0 Then
                                        For Each diagRow As DataRow In diagRecords
                                            Dim diagDate As Date = CDate(diagRow.Item("StartDate")).Date
                                            If diagDate = thisDate Then thisProcedure.AddDiag(ReadCodes.GetDescription(diagRow.Item("readcode")), diagRow.Item("Readcode"))
                                        Next
                                    End If
                                End If

                                'Add to incidents
                                counts.Incriment("Procedure")
                                ' These hold per-incident values for the export and totals.
                                ' Payment stays 0 if the flag matches none of the cases below.
                                Dim Procedure_ES_Name As String = ""
                                Dim Procedure_ES_DoS_OverF74 As String = ""
                                Dim Procedure_ES_Payment As Double = 0
                                Dim ES_Name As String = ""


                                'Add the procedures to the incidents collection
                                thisProcedure.ProcedureType = thisFlag
                                thisProcedure.ProcedureReadCode = dr("ReadCode")
                                Dim thisConsent() As DataRow = New DataRow() {}

                                ' The flag chooses the result text, type counter, export name,
                                ' payment and which consent list applies: flags 1–3 use the flag-1
                                ' consents and flags 5–6 the flag-2 consents. Any other flag
                                ' leaves the consent list empty, so the incident fails with no
                                ' payment and no type-specific counter.
                                Select Case thisFlag
                                    Case 1
                                        filteredRow.Item("Procedure") = "Incision"
                                        counts.Incriment("Incision")
                                        Procedure_ES_Name = ServNameInc
                                        Procedure_ES_DoS_OverF74 = ""
                                        Procedure_ES_Payment = PaymentCut
                                        thisConsent = ESConsent
                                        ES_Name = ServNameInc
                                    Case 2
                                        filteredRow.Item("Procedure") = "Excision"
                                        counts.Incriment("Excision")
                                        Procedure_ES_Name = ServNameExc
                                        Procedure_ES_DoS_OverF74 = ""
                                        Procedure_ES_Payment = PaymentCut
                                        thisConsent = ESConsent
                                        ES_Name = ServNameExc
                                    Case 3
                                        filteredRow.Item("Procedure") = "Injection"
                                        counts.Incriment("Injection")
                                        Procedure_ES_Name = ServNameInj
                                        Procedure_ES_DoS_OverF74 = ""
                                        Procedure_ES_Payment = PaymentInj
                                        thisConsent = ESConsent
                                        ES_Name = ServNameInj
                                    Case 5
                                        filteredRow.Item("Procedure") = ServNameImpIns
                                        counts.Incriment("ImplanonIns")
                                        Procedure_ES_Name = ServNameImpIns
                                        Procedure_ES_DoS_OverF74 = ""
                                        thisConsent = ESDiagnosis
                                        Procedure_ES_Payment = PaymentIUCDfit
                                        ES_Name = ServNameImpIns
                                    Case 6
                                        filteredRow.Item("Procedure") = ServNameImpRem
                                        counts.Incriment("ImplanonRem")
                                        Procedure_ES_Name = ServNameImpRem
                                        Procedure_ES_DoS_OverF74 = ""
                                        thisConsent = ESDiagnosis
                                        Procedure_ES_Payment = PaymentCut
                                        ES_Name = ServNameImpRem
                                End Select

                                ' A consent counts when it falls from 28 days before the procedure
                                ' up to the procedure day itself. For a procedure on day 0,
                                ' consents on days −28 through 0 pass, while one on day −29 or day
                                ' +1 does not. The loop stops at the first match, which is the
                                ' newest in the window.
                                Dim HasConsent As Boolean = False

                                'Find the consent before the procedure
                                For Each dr2 As DataRow In thisConsent
                                    Dim thisConsentdate As Date = CDate(dr2("StartDate")).Date
                                    'Continue the loop until consent found
                                    If thisConsentdate >= StartDateOnly.AddDays(-28) And thisConsentdate <= StartDateOnly Then
                                        thisProcedure.ConsentDate = thisConsentdate
                                        thisProcedure.ConsentReadCode = dr2("Readcode")
                                        HasConsent = True
                                        Exit For
                                    End If
                                Next

                                ' "Consent" counts incidents with a valid consent. The summary
                                ' later uses it to derive the number of consent failures.
                                If HasConsent Then
                                    counts.Incriment("Consent")
                                    filteredRow.Item("Consent") = "Pass"
                                Else
                                    filteredRow.Item("Consent") = "Fail"
                                    EScroSVNew.SVToolMain.addToFails(MainDataSet, "Minor Surgery", "Procedure", "No entry for consent, required up to 28 days before enhanced service complete", filteredRow)
                                    HasFails = True
                                End If

                                'Output the correct payment if the procedure was present and a consent has been recorded.
                                If HasConsent Then
                                    ' Only incidents with consent are sent to the export. A
                                    ' failing incident still adds its would-be payment to the fail
                                    ' totals below.
                                    EScroSVNew.SVToolMain.AddToExport(MainDataSet, filteredRow, Procedure_ES_Name, Procedure_ES_DoS_OverF74, StartDateOnly, Procedure_ES_Payment)
                                    filteredRow.Item("Pass") = True
                                    counts.Incriment("Pass")
                                    ' Minor surgery types (1–3) add to the minor surgery total and
                                    ' Implanon types (5–6) to the Implanon total. These two totals
                                    ' are reported and sent to the financial table separately.
                                    Select Case thisFlag
                                        Case 1
                                            counts.Incriment("IncisionPass")
                                            SummaryPass_Pounds = SummaryPass_Pounds + Procedure_ES_Payment
                                        Case 2
                                            counts.Incriment("ExcisionPass")
                                            SummaryPass_Pounds = SummaryPass_Pounds + Procedure_ES_Payment
                                        Case 3
                                            counts.Incriment("InjectionPass")
                                            SummaryPass_Pounds = SummaryPass_Pounds + Procedure_ES_Payment
                                        Case 5
                                            counts.Incriment("ImplanonInsPass")
                                            SummaryImplanonPass_Pounds = SummaryImplanonPass_Pounds + Procedure_ES_Payment
                                        Case 6
                                            counts.Incriment("ImplanonRemPass")
                                            SummaryImplanonPass_Pounds = SummaryImplanonPass_Pounds + Procedure_ES_Payment
                                    End Select
                                Else
                                    filteredRow.Item("Pass") = False
                                    counts.Incriment("Fail")
                                    Select Case thisFlag
                                        Case 1
                                            counts.Incriment("IncisionFail")
                                            SummaryFail_Pounds = SummaryFail_Pounds + Procedure_ES_Payment
                                        Case 2
                                            counts.Incriment("ExcisionFail")
                                            SummaryFail_Pounds = SummaryFail_Pounds + Procedure_ES_Payment
                                        Case 3
                                            counts.Incriment("InjectionFail")
                                            SummaryFail_Pounds = SummaryFail_Pounds + Procedure_ES_Payment
                                        Case 5
                                            counts.Incriment("ImplanonInsFail")
                                            SummaryImplanonFail_Pounds = SummaryImplanonFail_Pounds + Procedure_ES_Payment
                                        Case 6
                                            counts.Incriment("ImplanonRemFail")
                                            SummaryImplanonFail_Pounds = SummaryImplanonFail_Pounds + Procedure_ES_Payment
                                    End Select
                                End If

                                'Set payment for line
                                If Procedure_ES_Payment > 0 Then filteredRow.Item("Payment") = Procedure_ES_Payment

                                'Add to results
                                AddResult(thisPatient, thisFlag, True, HasConsent)
                            End If
                        Next
                    End If

                    ' With no same-day procedure, the row becomes a type-0 incident, counted as
                    ' unspecified and as a fail. Its consent is still searched so that the display
                    ' can show whether one was present.
                    If validES = False Then
                        counts.Incriment("Unspecified")
                        counts.Incriment("Fail")
                        Dim thisProcedure = thisPatient.NewProcedure(StartDateOnly)
                        Dim HasConsent As Boolean = False
                        For Each dr2 As DataRow In ESConsent
                            Dim thisConsentdate As Date = CDate(dr2("StartDate")).Date
                            'Continue the loop until consent found
                            If thisConsentdate >= StartDateOnly.AddDays(-28) And thisConsentdate <= StartDateOnly Then
                                thisProcedure.ConsentDate = thisConsentdate
                                thisProcedure.ConsentReadCode = dr2("ReadCode")
                                HasConsent = True
                                Exit For
                            End If
                        Next
                        ' A flag-2 consent replaces a flag-1 one only if it is strictly later. If
                        ' the first search found nothing, ConsentDate is still the minimum date,
                        ' so any in-window flag-2 consent is taken. For example, a flag-1 consent
                        ' on day −10 and a flag-2 consent on day −3 leave day −3 stored.
                        For Each dr2 As DataRow In ESDiagnosis
                            Dim thisConsentdate As Date = CDate(dr2("StartDate")).Date
                            'Continue the loop until consent found
                            If thisConsentdate >= StartDateOnly.AddDays(-28) And thisConsentdate <= StartDateOnly And thisConsentdate > thisProcedure.ConsentDate Then
                                thisProcedure.ConsentDate = thisConsentdate
                                thisProcedure.ConsentReadCode = dr2("ReadCode")
                                HasConsent = True
                                Exit For
                            End If
                        Next
                        EScroSVNew.SVToolMain.addToFails(MainDataSet, "Minor Surgery", "Procedure", "No entry for procedure, must be recorded on same date as enhanced service complete", filteredRow)
                        If HasConsent = False Then
                            EScroSVNew.SVToolMain.addToFails(MainDataSet, "Minor Surgery", "Consent", "No entry for consent, must be recorded no more than 28 days prior to enhanced service", filteredRow)
                        End If
                        ' Passed to AddResult as type 0, so the results row reads "Not Found" with
                        ' a payment of 0.
                        AddResult(thisPatient, 0, False, HasConsent)
                        HasFails = True
                    End If

                Catch ex As Exception
                    'Read through the datarow for useful information, return "invalid" where required
                    Dim PatientSurname As String = "<invalid surname>"
                    ' Fields that are null fall back to these placeholders, so the error node can
                    ' still be built from whatever the row holds.
                    Dim PatientForename As String = "<invalid forename>"
                    Dim PatientDOB As String = "<invalid date of birth>"
                    Dim PatientCHI As String = "<invalid CHI number>"
                    If Not IsDBNull(filteredRow.Item("Surname")) Then PatientSurname = filteredRow.Item("Surname")
                    If Not IsDBNull(filteredRow.Item("Forename")) Then PatientForename = filteredRow.Item("Forename")
                    If Not IsDBNull(filteredRow.Item("DateOfBirth")) Then
                        If IsDate(filteredRow.Item("DateOfBirth")) Then PatientDOB = CDate(filteredRow.Item("DateOfBirth")).ToString("dd/MM/yyyy")
                    End If
                    If Not IsDBNull(filteredRow.Item("CHINumber")) Then PatientCHI = filteredRow.Item("CHINumber")

                    'Create a node containing details of the error
                    Dim errorNode As New TreeNode
                    errorNode.Text = PatientSurname & "; " & PatientForename & "; DOB: " & PatientDOB & "; CHI: " & PatientCHI
                    errorNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly(ex.Message)
                    UnhandledErrors.Nodes.Add(errorNode)

                    'Disable the patient if collected
                    filteredRow.Item("Enabled") = False
                    ' CreateNew is False here so the error path never adds a patient. A patient
                    ' created before the exception is disabled, which hides it from every
                    ' grouping. Any failure in this clean-up is swallowed so the loop can
                    ' continue.
                    Try
                        Dim patientKey As String = ""
                        If Not IsDBNull(filteredRow.Item("PatientKey")) Then patientKey = filteredRow.Item("PatientKey")
                        If patientKey <> "" Then
                            Dim thisPatient As Patient = GetPatient(filteredRow, False)
                            If Not thisPatient Is Nothing Then thisPatient.Disable()
                        End If
                    Catch
                    End Try
                End Try

                'Audit output here
                progressFraction = progressFraction + progressIncrement
                ' The running fraction is handed to ReportProgress as a whole percentage. With 3
                ' rows the values 33.3 and 66.7 are reported as whole numbers, and the loop's end
                ' then reports exactly 100.
                worker.ReportProgress(progressFraction)
            Next '  patient               

            ' *****************************************************************
            ' End of main audit cycle.  All that remains is to report results
            '   outcomes as required.


            'Report 100% complete
            worker.ReportProgress(100)
            EScroSVNew.SVToolMain.SetStatusText("Minor Surgery and Implanon: Audit complete!")


            'Add summary output lines
            output.AddSummary("Incidents which meet the payment criteria", counts.GetCount("Pass"))
            ' The summary lines appear in the order they are added here: the overall pass, fail
            ' and unspecified lines, then a heading with its Passed and Failed lines for each
            ' procedure type.
            output.AddSummary("Incidents which are eligible but do NOT meet the payment criteria", counts.GetCount("Fail"), True)
            output.AddSummary("Incidents for which the procedure is not specified", counts.GetCount("Unspecified"), "No payment can be made for these incidents")
            output.AddSummary("Incisions")
            output.AddSummary("Passed", counts.GetCount("IncisionPass"))
            output.AddSummary("Failed", counts.GetCount("IncisionFail"), True)

            output.AddSummary("Excisions")
            output.AddSummary("Passed", counts.GetCount("ExcisionPass"))
            output.AddSummary("Failed", counts.GetCount("ExcisionFail"), True)

            output.AddSummary("Injections")
            output.AddSummary("Passed", counts.GetCount("InjectionPass"))
            output.AddSummary("Failed", counts.GetCount("InjectionFail"), True)

            output.AddSummary("Implanon Insertions")
            output.AddSummary("Passed", counts.GetCount("ImplanonInsPass"))
            output.AddSummary("Failed", counts.GetCount("ImplanonInsFail"), True)

            output.AddSummary("Implanon Removals")
            output.AddSummary("Passed", counts.GetCount("ImplanonRemPass"))
            output.AddSummary("Failed", counts.GetCount("ImplanonRemFail"), True)

            'Criteria failures
            Dim totalIncidents As Integer = counts.GetCount("Pass") + counts.GetCount("Fail")
            ' Every incident counts as either Pass or Fail, so their sum is the total. For
            ' example, 10 incidents with 7 consents gives 7 consent passes and 3 failures.
            ' Unspecified incidents are in the total but never in the "Procedure" count, so each
            ' one appears as a procedure failure.
            output.AddCriteria("Consent", counts.GetCount("Consent"), totalIncidents - counts.GetCount("Consent"))
            output.AddCriteria("Procedure", counts.GetCount("Procedure"), totalIncidents - counts.GetCount("Procedure"))

            'Payment Information outputs
            output.AddMoney("Minor Surgery", True)
            ' The pound totals are the sums of the payment constants accumulated per incident in
            ' the loop, kept separately for minor surgery and Implanon.
            output.AddMoney("Total income available for the audit period", SummaryPass_Pounds)
            output.AddMoney("Possible additional unearned income if failing incidents pass", SummaryFail_Pounds, True)
            output.AddMoney("Implanon", True)
            output.AddMoney("Total income available for the audit period", SummaryImplanonPass_Pounds)
            output.AddMoney("Possible additional unearned income if failing incidents pass", SummaryImplanonFail_Pounds, True)

            'Only output if budget is greater than 0 (i.e if criteria requires no budget control set budget = 0)
            If (Not (yearsBudget = 0)) And (Not EScroSVNew.SVToolMain.AuditDuration = 12) Then
                ' A period budget is shown only when a budget exists and the audit covers less
                ' than a full year. For a 12-month audit it would just repeat the annual figure.
                output.AddPeriodBudget(SummaryPass_Pounds + SummaryImplanonPass_Pounds, thisMonthsBudget)
            End If

            'Print the budget for a period of a year
            If (Not (yearsBudget = 0)) Then
                ' A zero budget suppresses both budget lines, while the payment totals above are
                ' still shown.
                output.AddAnnualBudget(SummaryPass_Pounds + SummaryImplanonPass_Pounds, yearsBudget)
            End If

            'Pass fail icons 
            output.AddIcon(EScroSVNew.SVToolMain.TreeIcon.Pass, "Passed")
            output.AddIcon(EScroSVNew.SVToolMain.TreeIcon.Fail, "Failed")


        Else
            'No patients do this if no patients found
            worker.ReportProgress(0)
            ' Nothing is added to output in this case. AuditState is still set below, so the tree
            ' views show empty results.
            EScroSVNew.SVToolMain.SetStatusText("Minor Surgery and Implanon: Audit skipped - no patients found")

        End If

        'Add the total data to the refFinancial
        If EScroSVNew.SVToolMain.AuditDuration = 12 Then
            ' Both financial lines receive the same budget figure: the annual budget for a
            ' 12-month audit, otherwise the scaled period budget. They run even when no patients
            ' were found, recording zero claims.
            EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, "Minor Surgery and Implanon: Minor Surgery Claims", counts.GetCount("IncisionPass") + counts.GetCount("ExcisionPass") + counts.GetCount("InjectionPass"), yearsBudget, SummaryPass_Pounds)
            EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, "Minor Surgery and Implanon: Implanon Claims", counts.GetCount("ImplanonInsPass") + counts.GetCount("ImplanonRemPass"), yearsBudget, SummaryImplanonPass_Pounds)
        Else
            EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, "Minor Surgery and Implanon: Minor Surgery Claims", counts.GetCount("IncisionPass") + counts.GetCount("ExcisionPass") + counts.GetCount("InjectionPass"), thisMonthsBudget, SummaryPass_Pounds)
            EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, "Minor Surgery and Implanon: Implanon Claims", counts.GetCount("ImplanonInsPass") + counts.GetCount("ImplanonRemPass"), thisMonthsBudget, SummaryImplanonPass_Pounds)
        End If

        'Post that audit has completed to enable triggererrors to be shown
        AuditState = True

        'Return the total number of patients identified by this enhanced service
        Return counts.GetCount("IncisionPass") + counts.GetCount("ExcisionPass") + counts.GetCount("InjectionPass") + counts.GetCount("ImplanonInsPass") + counts.GetCount("ImplanonRemPass")

    End Function

    ''' <summary>
    ''' Adds one row per incident to MinSurResults, which is the data source for the payment report.
    ''' It uses the same type-to-payment mapping as doAudit.
    ''' </summary>
    Private Sub AddResult(ByVal p As Patient, ByVal ProcedureID As Integer, ByVal PassProcedure As Boolean, ByVal PassConsent As Boolean)
        Dim newResult As DataRow = MinSurResults.NewRow
        newResult.Item("PatientKey") = p.PatientKey
        newResult.Item("Surname") = p.Surname
        newResult.Item("Forename") = p.Forename
        newResult.Item("DateOfBirth") = p.DateOfBirth
        newResult.Item("SeenBy") = p.SeenBy
        ' The row passes only when both the procedure and the consent passed. For type-0 incidents
        ' PassProcedure is False, so they can never pass.
        newResult.Item("Pass") = PassProcedure And PassConsent
        If PassConsent Then
            newResult.Item("Consent") = "Pass"
        Else
            newResult.Item("Consent") = "Fail"
        End If
        ' Type 0, and any other unmatched value, gives "Not Found" with a payment of 0, so these
        ' rows add nothing to the report's payment figures.
        Select Case ProcedureID
            Case 1
                newResult.Item("Procedure") = "Incision"
                newResult.Item("Payment") = PaymentCut
            Case 2
                newResult.Item("Procedure") = "Excision"
                newResult.Item("Payment") = PaymentCut
            Case 3
                newResult.Item("Procedure") = "Injection"
                newResult.Item("Payment") = PaymentInj
            Case 5
                newResult.Item("Procedure") = ServNameImpIns
                newResult.Item("Payment") = PaymentIUCDfit
            Case 6
                newResult.Item("Procedure") = ServNameImpRem
                newResult.Item("Payment") = PaymentCut
            Case Else
                newResult.Item("Procedure") = "Not Found"
                newResult.Item("Payment") = 0
        End Select
        MinSurResults.Rows.Add(newResult)
    End Sub

    ''' <summary>
    ''' Builds debug output for one patient, independent of the audit results. For each of the
    ''' patient's audit rows it lists every procedure and consent code with a comment relating its
    ''' date to that row's date, then fills the "Debug" table once at the end.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientkey As String)
        'Variables required for audit
        Dim StartTimer As Date = Now

        ' Quotes are doubled so the key is a valid literal in the Select filter. With no matching
        ' audit rows nothing is written at all.
        Dim PatientData() As DataRow = AuditTable.Select("PatientKey = '" & patientkey.Replace("'", "''") & "'")

        If PatientData.Length > 0 Then
            For Each PatientLine In PatientData
                Dim dateOfEvent As Date = PatientLine("StartDate")
                Dim dateOfEventInDateOnly = dateOfEvent.Date
                Dim readCode As String = PatientLine("Readcode")
                'Produce the new debug patient object
                Dim DebugPatient As EScroSVNew.ServiceDebug.DebugPatient
                ' One debug entry is created per trigger row, keyed by patient, day and trigger
                ' code, so a patient with two trigger dates gets two sets of criteria.
                DebugPatient = MinorSurgDebug.addPatient(patientkey, dateOfEventInDateOnly, readCode)
                'Filter all data for the patient (used for date comparison)
                Dim SelectedData As DataTable = MainDataSet.Tables("ReadCodes").Clone
                ' Unlike doAudit, this copy has no unique key, so repeated entries of the same
                ' code and time all appear in the debug listing.
                For Each PatientReadcode As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientkey.Replace("'", "''") & "'")
                    SelectedData.ImportRow(PatientReadcode)
                Next
                Dim thisCriteria As EScroSVNew.ServiceDebug.debugCriteria
                thisCriteria = DebugPatient.newCriteria("Procedure", ReadCodes.GetWhere("Procedure"))
                ' The secondary ReadCode ascending sort places identical codes on the same day
                ' next to each other. That is what lets the lastProcedure comparison below mark
                ' all but the first as duplicates.
                Dim procedureData() As DataRow = SelectedData.Select(ReadCodes.GetWhere("Procedure"), "StartDate DESC, ReadCode ASC")
                Dim ConsentState As Boolean = False
                Dim correctProcedure As Boolean = False
                Dim lastProcedure As String = ""
                If procedureData.Length > 0 Then
                    For Each PatientLineB As DataRow In procedureData
                        Dim dateOfProcedure As Date = PatientLineB.Item("StartDate")
                        Dim dateOfProcedureInDateOnly = dateOfProcedure.Date
                        Dim Comment As String = ""
                        Dim ProcedureNum As Integer = ReadCodes.GetFlag(PatientLineB("ReadCode"))
                        If dateOfProcedureInDateOnly > dateOfEventInDateOnly Then Comment = "After date enhanced service"
                        ' Only same-day codes can pass the criterion. The duplicate check compares
                        ' with the previous same-day code only, so a repeat separated by a
                        ' different code is not caught.
                        If dateOfProcedureInDateOnly = dateOfEventInDateOnly Then
                            If lastProcedure = PatientLineB("readcode") Then
                                Comment = "Duplicate procedure"
                            Else
                                Select Case ProcedureNum
                                    Case 1
                                        Comment = "Passed: Minor Surgery Incision - on date trigger read code"
                                    Case 2
                                        Comment = "Passed: Minor Surgery Excision - on date trigger read code"
                                    Case 3
                                        Comment = "Passed: Minor Surgery Injection - on date trigger read code"
                                    Case 5
                                        Comment = "Passed: Implanon Insertion - on date of trigger read code"
                                    Case 6
                                        Comment = "Passed: Implanon Removal - on date of trigger read code"
                                End Select
                                thisCriteria.passed = True
                            End If
                            lastProcedure = PatientLineB("Readcode")
                        End If
                        ' Comments are mutually exclusive by date: later, same day, or earlier.
                        ' Flags outside 1, 2, 3, 5 and 6 on the same day get no comment but still
                        ' mark the criterion as passed.
                        If dateOfProcedureInDateOnly < dateOfEventInDateOnly Then Comment = "Before date of enhanced service"
                        thisCriteria.addEvent(PatientLineB("ReadCode"), dateOfProcedureInDateOnly, , PatientLineB("Source"), Comment)
                    Next
                End If
                'FIND WHAT CONSENT TO LOOK FOR
                Dim consentreadcode As String = ""
                If ConsentState = True And correctProcedure = False Then
                    'We found that there wasnt a procedure, which implies they are looking for a injection consent
                    consentreadcode = ReadCodes.GetWhere("Consent", 2)
                ElseIf ConsentState = False And correctProcedure = True Then
                    consentreadcode = ReadCodes.GetWhere("Consent", 1)
                Else
                    consentreadcode = ReadCodes.GetWhere("Consent")
                End If
                thisCriteria = DebugPatient.newCriteria("Consent", consentreadcode)
                ' The consent rows are filtered with whichever expression was chosen above and
                ' listed newest first, with each row commented against the 28-day window.
                Dim ConsentData() As DataRow = SelectedData.Select(consentreadcode, "StartDate DESC")
                If ConsentData.Length > 0 Then
                    For Each PatientLineB As DataRow In ConsentData
                        Dim dateOfConsent As Date = PatientLineB.Item("StartDate")
                        Dim dateOfConsentInDateOnly = dateOfConsent.Date
                        Dim Comment As String = ""
                        If dateOfConsentInDateOnly > dateOfEventInDateOnly Then Comment = "After procedure"
                        ' Any consent in the window marks the criterion passed, whatever its flag.
                        ' The comment only tells the two kinds apart by flag: 1 for minor surgery,
                        ' anything else for Implanon.
                        If dateOfConsentInDateOnly >= dateOfEventInDateOnly.AddDays(-28) And dateOfConsentInDateOnly <= dateOfEventInDateOnly Then
                            thisCriteria.passed = True
                            Dim consentNum As Integer = ReadCodes.GetFlag(PatientLineB("Readcode"))
                            If consentNum = 1 Then
                                Comment = "Consent for Minor Surgery - Will pass any minor surgery procedures listed as passed in Procedure section"
                            Else
                                Comment = "Consent for Implanon - Will pass for any implanon insertion or removal listed as passed in procedure section"
                            End If
                        End If
                        ' Checked after the window test, so a consent older than 28 days always
                        ' ends up with this comment.
                        If dateOfConsentInDateOnly < dateOfEventInDateOnly.AddDays(-28) Then Comment = "More than 28 days before procedure"
                        thisCriteria.addEvent(PatientLineB("ReadCode"), dateOfConsentInDateOnly, , PatientLineB("Source"), Comment)
                    Next
                End If

            Next

            'Fill in the debug output table with details of this patient
            MinorSurgDebug.fillTable(patientkey, MainDataSet.Tables("Debug"), False)

            ' Logs how long the debug run took to the console; this does not affect the results.
            Console.WriteLine("Minor Surgery Patient " & patientkey & " debugged in " & (Now - StartTimer).ToString)

        End If
    End Sub

    ''' <summary>
    ''' HasFails is set only when doAudit records a fail, so before an audit this always shows the
    ''' message. The report is filtered to fail rows whose service is 'Minor Surgery'.
    ''' </summary>
    Private Sub ReportFails(ByVal sender As Object, ByVal e As EventArgs) Handles btnFails.Click, menuFails.Click
        'Create the fails report
        If HasFails = True Then
            EScroSVNew.SVToolMain.ShowFailsReport("EScro SV - Minor Surgery Fails report", False, MainDataSet, "{Fails.Service} = 'Minor Surgery'")
        Else
            MessageBox.Show("There are no Minor Surgery fails to report on.")
        End If
    End Sub

    ''' <summary>
    ''' Opens a new report window bound to MinSurResults each time it is clicked. If no audit has
    ''' run, the report shows no rows. The four parameters are filled from the practice and
    ''' audit-period values held by SVToolMain.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As EventArgs) Handles btnPayment.Click, menuPayment.Click
        'Provide payment report
        Dim reportForm As New EScroSVNew.Reports
        Dim rpt As New hi_MinorSurgeryPayment
        reportForm.Text = "EScro SV - Minor Surgery Payment Report"
        reportForm.CrystalReportViewer1.ReportSource = rpt
        rpt.SetDataSource(MinSurResults)
        rpt.ParameterFields.Item("PracticeName").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeName)
        rpt.ParameterFields.Item("PracticeCode").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeCode)
        rpt.ParameterFields.Item("AuditStart").CurrentValues.AddValue(EScroSVNew.SVToolMain.AuditStart)
        rpt.ParameterFields.Item("AuditEnd").CurrentValues.AddValue(EScroSVNew.SVToolMain.AuditEnd)
        reportForm.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree for the checked grouping. Each grouping clears the tree first, so the
    ''' error trees are appended afterwards when the error menu item is checked.
    ''' </summary>
    Public Sub createNodes()
        'Displays audit results, grouped according to the selected radio button

        'If no audit has been carried out, simply return and do not carry out anything else

        If AuditState Then

            'Calls one of three different node creation functions depending on radio button state
            If radioBtnByProcedure.Checked = True Then GroupByProcedure()
            If radioBtnByPass.Checked = True Then GroupByPass()
            If radioBtnFullList.Checked = True Then GroupByPatient()

            'If error report menu option is checked generate error nodes
            If errorMenu.Checked Then
                ' Only error trees that have children are added, and they are collapsed, just as
                ' in ToggleErrors.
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
    ''' Lists each enabled patient once, with all of their incidents nested beneath, and the root
    ''' node is expanded.
    ''' </summary>
    Private Sub GroupByPatient()
        Tab.clearTree()
        Dim allPatients As New TreeNode("All patients")
        For Each thisPatient As Patient In MinSur_Patients
            If thisPatient.Enabled Then allPatients.Nodes.Add(thisPatient.PatientNode)
        Next
        allPatients.Expand()
        Tab.addNode(allPatients)
    End Sub
    Private Sub GroupByPass()
        'Displays audit results in list of those who pass and fail
        Tab.clearTree()

        'Create the branches
        Dim passNode As New TreeNode("Passed (" & counts.GetCount("Pass") & ")")
        ' The figures in the headers come from the audit counters rather than from the nodes added
        ' below, so incidents of disabled patients are counted but not listed.
        passNode.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
        passNode.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Pass
        Dim failNode As New TreeNode("Failed (" & counts.GetCount("Fail") & ")")
        failNode.ImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail
        failNode.SelectedImageIndex = EScroSVNew.SVToolMain.TreeIcon.Fail

        For Each thisPatient As Patient In MinSur_Patients
            If thisPatient.Enabled Then thisPatient.AddPassFailNodes(passNode, failNode)
        Next

        'Only add the nodes if they contain patients
        If passNode.Nodes.Count > 0 Then Tab.addNode(passNode)
        If failNode.Nodes.Count > 0 Then Tab.addNode(failNode)
    End Sub

    Private Sub GroupByProcedure()
        'Displays audit results in list of procedure type
        Tab.clearTree()

        'Create the branches
        Dim ExcisionNode As New TreeNode("Excisions (" & counts.GetCount("Excision") & ")")
        ' Each header shows the type's total incidents, passes and fails together. A group is
        ' added to the tree only when at least one enabled patient contributes a node to it.
        Dim IncisionNode As New TreeNode("Incisions (" & counts.GetCount("Incision") & ")")
        Dim InjectionNode As New TreeNode("Injections (" & counts.GetCount("Injection") & ")")
        Dim ImplanonInsertionNode As New TreeNode("Implanon Insertion (" & counts.GetCount("ImplanonIns") & ")")
        Dim ImplanonRemovalNode As New TreeNode("Implanon Removal (" & counts.GetCount("ImplanonRem") & ")")
        Dim UnspecifiedNode As New TreeNode("Unspecified (" & counts.GetCount("Unspecified") & ")")

        For Each thisPatient As Patient In MinSur_Patients
            If thisPatient.Enabled Then thisPatient.AddProcedureNodes(IncisionNode, ExcisionNode, InjectionNode, ImplanonInsertionNode, ImplanonRemovalNode, UnspecifiedNode)
        Next

        'Only add the nodes if they contain patients
        If IncisionNode.Nodes.Count > 0 Then Tab.addNode(IncisionNode)
        ' Empty groups are left out. The order in which groups are added fixes the display order:
        ' incision, excision, injection, insertion, removal, unspecified.
        If ExcisionNode.Nodes.Count > 0 Then Tab.addNode(ExcisionNode)
        If InjectionNode.Nodes.Count > 0 Then Tab.addNode(InjectionNode)
        If ImplanonInsertionNode.Nodes.Count > 0 Then Tab.addNode(ImplanonInsertionNode)
        If ImplanonRemovalNode.Nodes.Count > 0 Then Tab.addNode(ImplanonRemovalNode)
        If UnspecifiedNode.Nodes.Count > 0 Then Tab.addNode(UnspecifiedNode)

    End Sub
    ''' <summary>
    ''' CheckedChanged also fires on the button being unchecked. The Checked test makes only the
    ''' newly selected button rebuild, so each switch rebuilds the tree once.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked = True Then
            createNodes()
        End If
    End Sub
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then
            createNodes()
        End If
    End Sub
    Private Sub radioBtnByProcedure_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioBtnByProcedure.CheckedChanged
        If radioBtnByProcedure.Checked = True Then
            createNodes()
        End If
    End Sub

    ''' <summary>
    ''' Holds one row per incident from AddResult. It is the data source of the payment report, and
    ''' its columns are defined in the constructor.
    ''' </summary>
    Protected MinSurResults As New DataTable
    ''' <summary>
    ''' MainDataSet keeps the caller's dataset, while AuditTable takes only the structure of
    ''' destTable and no rows, so FillPatients starts from empty. Construction must finish before
    ''' doAudit, since the read codes, columns and tab controls are all set up here.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        ' Clone copies columns and constraints but no data, so rows from other services' tables
        ' are not carried in.
        AuditTable = destTable.Clone
        Tab = New EScroSVNew.ServiceTab("Minor Surgery and Implanon", treeImages)
        errorMenu = errors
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
        MinSurResults.Columns.Add("Payment", Type.GetType("System.Decimal"))

        'Setting up the read codes
        ReadCodes.AddTrigger("9kC..")
        ' The number after the description is the flag GetFlag returns for these codes. doAudit
        ' and the tree views use it to tell incision (1), excision (2), injection (3), insertion
        ' (5) and removal (6) apart.
        ReadCodes.Add("Procedure", "Minor surgery done - incision", 1, "9879.")
        ReadCodes.Add("Procedure", "Minor surgery done - excision", 2, "987A.")
        ReadCodes.Add("Procedure", "Minor surgery done - injection", 3, "9877.")
        ' Each Implanon entry registers two codes under one flag. Either code on the trigger day
        ' matches; the same-day pair of insertion codes is collapsed by the duplicate check in
        ' doAudit.
        ReadCodes.Add("Procedure", ServNameImpIns, 5, "61KA.", "7G2AG")
        ReadCodes.Add("Procedure", ServNameImpRem, 6, "7G2H7", "7G2HA")
        ' Consent flag 1 covers minor surgery and flag 2 covers Implanon. doAudit picks between
        ' them with GetWhere("Consent", n).
        ReadCodes.Add("Consent", "", 1, "8923.")
        ReadCodes.Add("Consent", "", 2, "892..")

        'Add in list of diagnosis codes
        ReadCodes.Add("Diagnosis", "Drainage of lesion of skin", 1, "7G251")
        ' Diagnosis flags match the procedure flags. doAudit attaches same-day diagnoses only when
        ' their flag equals the procedure's, so excision diagnoses appear only under excisions.
        ReadCodes.Add("Diagnosis", "Chemical destruction nail bed", 2, "7G301")
        ReadCodes.Add("Diagnosis", "Destruction of nail bed", 2, "7G302")
        ReadCodes.Add("Diagnosis", "Partial excision of nail", 2, "7G325")
        ReadCodes.Add("Diagnosis", "Total excision of nail", 2, "7G324")
        ReadCodes.Add("Diagnosis", "Skin operations", 2, "7Gz..")
        ReadCodes.Add("Diagnosis", "Shave excis lesion skin hd/nk", 2, "7G052")
        ReadCodes.Add("Diagnosis", "Excision of skin lesion", 2, "7G05z")
        ReadCodes.Add("Diagnosis", "Surg removal FB from organ", 2, "7M0L0")
        ReadCodes.Add("Diagnosis", "Soft tissue operation", 2, "7Hz..")
        ReadCodes.Add("Diagnosis", "Biopsy of lesion of skin", 2, "7G0C1")
        ReadCodes.Add("Diagnosis", "Excision of haemorrhoid", 2, "7734.")
        ReadCodes.Add("Diagnosis", "Removal FB from skin", 2, "7G245")
        ReadCodes.Add("Diagnosis", "Miscellaneous operation", 2, "7Lz..")

        ' Flag-3 diagnoses are attached to injection incidents only.
        ReadCodes.Add("Diagnosis", "Injection of shoulder joint", 3, "7K6Z5")
        ReadCodes.Add("Diagnosis", "Injection of medial epicondyle", 3, "7H496")
        ReadCodes.Add("Diagnosis", "Injection of lateral epicondyle", 3, "7H495")
        ReadCodes.Add("Diagnosis", "Injection of carpal tunnel", 3, "85BE.")
        ReadCodes.Add("Diagnosis", "Inject trigger finger/thumb", 3, "85B3.")
        ReadCodes.Add("Diagnosis", "Injection of knee joint", 3, "7K6Z7")
        ReadCodes.Add("Diagnosis", "Inject steroid plantar fascia", 3, "7L19C")
        ReadCodes.Add("Diagnosis", "Injection at other site", 3, "7L191")
        ReadCodes.Add("Diagnosis", "Injection of varicose vein", 3, "7A68.")
        ReadCodes.Add("Diagnosis", "Injection of haemorrhoid", 3, "77352")

        'Adding control buttons to service tab
        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"
        ' Both buttons' Click handlers are already wired through WithEvents, so only their text
        ' and placement are set here.
        Tab.AddReportButtons(btnPayment, btnFails)

        radioBtnByProcedure.Text = "Procedure"
        ' Checking this fires CheckedChanged and so calls createNodes, which does nothing yet
        ' because AuditState is still False.
        radioBtnByProcedure.Checked = True
        radioBtnByPass.Text = "Pass/Fail"
        radioBtnFullList.Text = "Patient"
        Tab.AddGroupButtons(radioBtnByProcedure, radioBtnByPass, radioBtnFullList)
    End Sub

End Class
