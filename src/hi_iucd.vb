' Audits IUCD fittings for an enhanced service and builds the tree, summary and report views of
' the results. The constructor sets up the read-code groups, the tab controls and an in-memory
' patient listing. doAudit then fills AuditTable with trigger rows and checks each one: a
' procedure on the trigger's start date, plus counselling, an indication and a chlamydia result in
' the 90 days before it. It writes the outcome back into each row and stores one tree node per
' fitting on an IUCDpatient. createNodes and ToggleErrors do nothing until doAudit has set
' AuditState, and createNodes then shows either the A-Z patient grouping or the by-month grouping.
Imports System.Collections.ObjectModel

Public Class hi_IUCD
#Region "declarations"
    
    ''' <summary>
    ''' Receives trigger errors from FillPatients during doAudit. It is shown beside
    ''' UnhandledErrors, which collects rows that threw while being audited, but only when errors
    ''' are switched on and the group has children.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    ''' <summary>
    ''' One patient seen in the audit, backed by a row of patientListing. Its demographic properties
    ''' read straight from that row, so a DBNull in these columns cannot convert to the declared
    ''' return type.
    ''' </summary>
    Protected Class IUCDpatient
        Public CHINumber As String
        Public pInfo As EScroSVNew.TreeInfo

        ''' <summary>
        ''' This is the same DataRow that newPatient added to patientListing, so Disable changes the
        ''' listing and removes the patient from GroupByPatient's "Enabled = True" selection.
        ''' </summary>
        Private p_datarow As DataRow
        Public ReadOnly Property patientKey() As String
            Get
                Return p_datarow.Item("PatientKey")
            End Get
        End Property
        Public ReadOnly Property surname() As String
            Get
                Return p_datarow.Item("Surname")
            End Get
        End Property
        Public ReadOnly Property forename() As String
            Get
                Return p_datarow.Item("Forename")
            End Get
        End Property
        Public ReadOnly Property DateOfBirth() As Date
            Get
                Return p_datarow.Item("DateOfBirth")
            End Get
        End Property
        ''' <summary>
        ''' Holds one entry for each flag-1 trigger row of this patient that reached p.addFit in
        ''' doAudit.
        ''' </summary>
        Public fittings As New Collection(Of IUCDfit)

        Public Sub Disable()
            p_datarow.Item("Enabled") = False
        End Sub
        Public Sub addFit(ByVal f As IUCDfit)
            fittings.Add(f)
        End Sub
        ''' <summary>
        ''' Builds a new parent node on every call, but re-labels and re-attaches the same fitting
        ''' nodes each time. A fitting therefore shows its date and nodeText under the patient,
        ''' whatever label getFits gave it earlier.
        ''' </summary>
        Public Function getPatientNode() As TreeNode
            Dim pNode As New TreeNode()
            ' The CHI suffix is added only when a CHI number was found; doAudit stores an empty
            ' string when the column is DBNull.
            If CHINumber = "" Then
                pNode.Text = surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy")
            Else
                pNode.Text = surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & CHINumber
            End If
            pNode.ForeColor = Color.BlueViolet

            For Each f As IUCDfit In fittings
                f.node.Text = f.startDate.ToString("dd/MM/yyyy") & " - " & f.nodeText
                f.node.ForeColor = Color.Black
                f.node.Collapse()
                pNode.Nodes.Add(f.node)
            Next
            Return pNode
        End Function
        ''' <summary>
        ''' Labels each fitting node with the patient's details instead of nesting it under a
        ''' patient node. Unlike getPatientNode, it appends the CHI suffix even when CHINumber is
        ''' empty.
        ''' </summary>
        Public Function getFits() As Collection(Of TreeNode)
            Dim ns As New Collection(Of TreeNode)
            For Each f As IUCDfit In fittings
                f.node.Text = f.startDate.ToString("dd/MM/yyyy") & " - " & surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & CHINumber
                f.node.ForeColor = Color.BlueViolet
                f.node.Collapse()
                ns.Add(f.node)
            Next
            Return ns
        End Function
        Public Function hasFittings() As Boolean
            If fittings.Count > 0 Then Return True Else Return False
        End Function
        ''' <summary>
        ''' The row must carry the PatientKey, Surname, Forename, DateOfBirth and Enabled columns
        ''' that the constructor adds to patientListing.
        ''' </summary>
        Public Sub New(ByVal PatientRow As DataRow)
            p_datarow = PatientRow
        End Sub
    End Class

    ''' <summary>
    ''' One audited fitting: node holds the check results as child nodes, and pass is set true only
    ''' when all four checks score.
    ''' </summary>
    Protected Class IUCDfit
        Public node As TreeNode
        Public startDate As Date
        Public pass As Boolean
        Public nodeText As String
    End Class

    ''' <summary>
    ''' Carries the outcome of one check. resultDate is filled only by the procedure search in
    ''' doAudit; failReason is filled only by CheckForEntry when nothing qualifies.
    ''' </summary>
    Protected Structure result
        Dim readcode As String
        Dim resultDate As Date
        Dim pass As Boolean
        Dim failReason As String
    End Structure

    ''' <summary>
    ''' Multiplied by the number of decided fittings to estimate income. For example, 3 fittings
    ''' give 3 × 79.92 = 239.76.
    ''' </summary>
    Private Const PaymentFit As Double = 79.92
    Private Const PaymentCheck As Double = 0
    Private Const ServiceNameFit As String = "IUCD Fitted"
    Private Const ServiceNameCheck As String = "IUCD Checked"
    Private Const ServiceCodeFit As String = ""
    Private Const ServiceCodeCheck As String = ""

    ''' <summary>
    ''' Named counters. doAudit increments FitPass or FitFail once per decided fitting, and
    ''' increments Procedure, Counselling, Indication or Chlamydia once for each check that passes.
    ''' </summary>
    Protected Counts As New EScroSVNew.CountObject("FitPass", "FitFail", "TotalChecks", "PaidChecks", "Pass Implanon", "Fail Implanon", "Procedure", "Counselling", "Chlamydia", "Indication")
    Protected ReadCodes As New EScroSVNew.readCodeList
    Private output As New EScroSVNew.outputDisplay
    ''' <summary>
    ''' False until doAudit finishes, including when there were no rows. It gates createNodes and
    ''' ToggleErrors.
    ''' </summary>
    Private AuditState As Boolean
    Private Tab As EScroSVNew.ServiceTab
    Private WithEvents btnList As New Button
    ''' <summary>
    ''' Cleared as soon as any audit row enters the per-row Try block.
    ''' </summary>
    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    Private nodes As New EScroSVNew.ServiceNodes
    Private IUCDdebug As New EScroSVNew.ServiceDebug("IUCD")

    Private WithEvents radioBtnFullList As New RadioButton
    Private WithEvents radioBtnByMonth As New RadioButton

    ''' <summary>
    ''' Expected to contain a "ReadCodes" table with PatientKey, StartDate and ReadCode columns, and
    ''' a "Debug" table for DebugPatient.
    ''' </summary>
    Protected MainDataSet As DataSet
    ''' <summary>
    ''' Schema-only copy of the caller's table. FillPatients fills it, and doAudit writes columns
    ''' such as FirstEntry, Month, SubType, Counselling, Points, Pass, Included and Enabled back
    ''' into its rows.
    ''' </summary>
    Protected AuditTable As DataTable

    ''' <summary>
    ''' createNodes reads this item's Checked state to decide whether to attach the error groups.
    ''' </summary>
    Private errorMenu As ToolStripMenuItem     'checked state
    Private WithEvents menuList As New System.Windows.Forms.ToolStripMenuItem("Patient List")
    ''' <summary>
    ''' The IUCD submenu holding menuList. menuList and btnList share one handler, so both open the
    ''' same payment report.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("IUCD", Nothing, menuList)

    Protected IUCDpatients As New Collection(Of IUCDpatient)
    ''' <summary>
    ''' One row per distinct patient key in the current audit. IUCDpatient objects read through
    ''' these rows, and GroupByPatient sorts and filters them.
    ''' </summary>
    Private patientListing As New DataTable

    ''' <summary>
    ''' Linear scan by key, so each lookup costs one pass over the patients found so far.
    ''' </summary>
    Private Function patientExists(ByVal patientkey As String) As Boolean
        For Each pInfo As IUCDpatient In IUCDpatients
            If pInfo.patientKey = patientkey Then Return True
        Next
        Return False
    End Function
    Private Function getPatientNode(ByVal patientKey As String) As TreeNode
        For Each pInfo As IUCDpatient In IUCDpatients
            If pInfo.patientKey = patientKey Then Return pInfo.getPatientNode
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns an empty collection when the key is unknown or the patient has no fittings, never
    ''' Nothing.
    ''' </summary>
    Private Function getFitNodes(ByVal patientKey As String) As Collection(Of TreeNode)
        For Each pInfo As IUCDpatient In IUCDpatients
            If pInfo.patientKey = patientKey Then
                If pInfo.hasFittings Then Return pInfo.getFits
                Exit For
            End If
        Next
        Return New Collection(Of TreeNode)
    End Function
    ''' <summary>
    ''' Returns Nothing when no patient has this key. Callers such as the error handler test for
    ''' that before using the result.
    ''' </summary>
    Private Function getPatient(ByVal patientKey As String) As IUCDpatient
        For Each pInfo As IUCDpatient In IUCDpatients
            If pInfo.patientKey = patientKey Then Return pInfo
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the patient to both patientListing and IUCDpatients so the two stay in step. doAudit
    ''' calls it only after patientExists returns false, which keeps keys unique. Enabled is not set
    ''' here and takes the column default True.
    ''' </summary>
    Private Function newPatient(ByVal patientKey As String, ByVal surname As String, _
                                ByVal forename As String, ByVal CHINumber As String, _
                                ByVal dateOfBirth As Date) As IUCDpatient
        Dim newRow As DataRow = patientListing.NewRow()
        newRow.Item("PatientKey") = patientKey
        newRow.Item("Surname") = surname
        newRow.Item("Forename") = forename
        newRow.Item("DateOfBirth") = dateOfBirth
        patientListing.Rows.Add(newRow)
        Dim p As New IUCDpatient(newRow)
        p.CHINumber = CHINumber
        IUCDpatients.Add(p)
        Return p
    End Function
#End Region

#Region "importable methods"

#Region "triggers"
    ''' <summary>
    ''' Only the schema of destTable is copied, so later changes to AuditTable do not reach the
    ''' caller's table. The error menu is kept so createNodes can read its Checked state later.
    ''' </summary>
    Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)
        MainDataSet = source
        AuditTable = destTable.Clone
        Tab = New EScroSVNew.ServiceTab("IUCD", treeImages)
        errorMenu = errors
        'set up controls

        patientListing.Columns.Add("PatientKey")
        patientListing.Columns.Add("Surname")
        patientListing.Columns.Add("Forename")
        ' DateOfBirth is typed as DateTime so sorting by it is chronological. Enabled is typed as
        ' Boolean so the "Enabled = True" filter in GroupByPatient compares booleans, not text.
        patientListing.Columns.Add("DateOfBirth", System.Type.GetType("System.DateTime"))
        patientListing.Columns.Add("Enabled", System.Type.GetType("System.Boolean"))
        patientListing.Columns("Enabled").DefaultValue = True

        ' The trigger is registered with flag 1, and doAudit evaluates only rows whose trigger
        ' flag is 1.
        ReadCodes.AddTrigger("", 1, "9kA0.")    'request for a service
        ' The number is the flag GetFlag returns for a code. For the Procedure group, doAudit maps
        ' flag 1 to "Fitted" and any other flag to "Re-Fitted".
        ReadCodes.Add("Indication", "postCoital", 1, "61A..") 'post-coital contraception
        ReadCodes.Add("Indication", "IUCDcontraception", 2, "615..") 'iucd
        ReadCodes.Add("Indication", "menorrhagia", 3, "K5920") 'menorrhagia
        ReadCodes.Add("Counselling", "", 0, "677B.")
        ReadCodes.Add("Procedure", ServiceNameFit, 1, "6151.") 'procedure
        ReadCodes.Add("Procedure", "IUCD Re-Fitted", 2, "6153.") 'procedure
        ' Several codes share one group, so CheckForEntry accepts any of them as evidence.
        ReadCodes.Add("Chlamydia", "", 0, "8I3T.", "43U..", "43U8.", "43U6.", "8I6h.") 'Chlamydia test negative
        ReadCodes.Add("AnnualCheck", "", 0, "615F.") 'review IUCD
        ' Codes in this group add informational child nodes only; they add no points.
        ReadCodes.Add("6week", "IUCD 6 week check", 0, "615L.") '6 week IUCD check

        btnList.Text = "Patient List"
        Tab.AddReportButtons(btnList)

        radioBtnFullList.Text = "Full A-Z List"
        radioBtnByMonth.Text = "By Month"
        ' Setting Checked raises CheckedChanged. The handler's call to createNodes does nothing
        ' here because AuditState is still false.
        radioBtnFullList.Checked = True
        Tab.AddGroupButtons(radioBtnFullList, radioBtnByMonth)

    End Sub
    Public ReadOnly Property getTab() As TabPage
        Get
            Return Tab.GetTab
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
    ''' Number of fittings that met all four checks in the last audit.
    ''' </summary>
    Public ReadOnly Property FitClaims() As Integer
        Get
            Return Counts.GetCount("FitPass")
        End Get
    End Property
    Public ReadOnly Property FitFails() As Integer
        Get
            Return Counts.GetCount("FitFail")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Has no effect before an audit. An error group is added or removed only when it has children,
    ''' the same rule createNodes uses.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        If AuditState Then
            If state Then
                'show errors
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
    ''' Runs the whole audit and returns the number of passing fittings. The worker must have
    ''' progress reporting enabled, because ReportProgress is called for every row. Rows that throw
    ''' are logged under UnhandledErrors and disabled rather than stopping the loop.
    ''' </summary>
    Public Overridable Function doAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        Dim incomeEst As Decimal
        Dim budget As Decimal
        Dim total As Integer
        Dim auditStart As Date = Now

        ' Fills AuditTable with the trigger rows, sorted by surname, forename and start date.
        ' Trigger-level problems go into TriggerErrors.
        EScroSVNew.SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors, "Surname ASC, Forename ASC, StartDate ASC", True)
        Dim currentProgress As Decimal = 0
        budget = EScroSVNew.SVToolMain.ServiceControls.getBudget("IUCD")

        If AuditTable.Rows.Count > 0 Then
            ' The row-count guard above prevents a division by zero. For example, 8 rows give a
            ' step of 12.5, and each accumulated value is rounded to an Integer when passed to
            ' ReportProgress.
            Dim stepSize As Decimal = 100 / AuditTable.Rows.Count
            Dim auditProgress As Decimal = 0

            worker.ReportProgress(0)

            For Each row As DataRow In AuditTable.Rows

                Try
                    'get demographic details
                    a_noPatients = False
                    Dim pointCount As Integer = 0
                    ' ProperCase makes capitalisation uniform for display, for example "ABC DEF"
                    ' becomes "Abc Def".
                    Dim surname As String = StrConv(row.Item("Surname"), VbStrConv.ProperCase)
                    Dim forename As String = StrConv(row.Item("Forename"), VbStrConv.ProperCase)
                    Dim dateOfBirth As Date = row.Item("DateOfBirth")
                    Dim CHINumber As String = ""
                    If Not IsDBNull(row.Item("CHINumber")) Then CHINumber = row.Item("CHINumber")
                    Dim dateStarted As Date = row.Item("StartDate")
                    ' Dropping the time part makes every later comparison work by whole days, so a
                    ' fitting at 14:30 matches a trigger dated the same day.
                    Dim startDate As Date = dateStarted.Date
                    Dim readcode As String = row.Item("Readcode")
                    Dim patientKey As String = row.Item("PatientKey")

                    EScroSVNew.SVToolMain.SetStatusText("IUCD: Auditing " & surname & ", " & forename)
                    'create a view of the data excusivly for one patient for quicker parsing
                    Dim patientEvents As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Doubling single quotes keeps a key such as a'b valid inside the Select
                    ' expression. The copied rows let every later check search only this patient's
                    ' events.
                    Dim patientTerms() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & Replace(patientKey, "'", "''") & "'")
                    For Each term As DataRow In patientTerms
                        patientEvents.ImportRow(term)
                    Next

                    Dim p As IUCDpatient
                    ' The first row for a key creates the patient; later rows reuse it, so one
                    ' patient collects several fittings.
                    If patientExists(patientKey) Then
                        p = getPatient(patientKey)
                        ' An earlier row in this run already created the patient, so this is the
                        ' second or a later fitting of the same patient.
                        row.Item("FirstEntry") = False
                    Else
                        p = newPatient(patientKey, surname, forename, CHINumber, dateOfBirth)
                        row.Item("FirstEntry") = True
                    End If

                    Dim Claim As Boolean = False
                    ' Rows whose trigger flag is not 1 skip evaluation and are marked not included
                    ' at the Else below.
                    If ReadCodes.GetTriggerFlag(readcode) = 1 Then

                        'get all fittings, find one on the start date, see if relevant checks have been made prior to it.

                        Dim fits() As DataRow = patientEvents.Select(ReadCodes.GetWhere("Procedure"))
                        ' Finds a procedure on the exact trigger day. With no Exit For, a later
                        ' match in the returned order overwrites an earlier one on the same day.
                        Dim fit As New result
                        For Each entry As DataRow In fits
                            Dim entryDate As Date = entry.Item("StartDate")
                            Dim dateEntered As Date = entryDate.Date
                            If Date.Compare(dateEntered, startDate) = 0 Then
                                fit.pass = True
                                fit.resultDate = dateEntered
                                fit.readcode = entry.Item("ReadCode")
                            End If
                        Next

                        ' The flag is read here for every row but used only in the passing branch
                        ' below, where fit.readcode is known to be set.
                        Dim f As Integer = ReadCodes.GetFlag(fit.readcode)  'for READCODES: field
#Region "data export"
                        row.Item("Type") = "IUCD"

#End Region

                        ' The node's name combines key, surname and forename. Its text is set on
                        ' the next line and rewritten again by getPatientNode.
                        Dim iFit As New IUCDfit With { _
                                .startDate = startDate, _
                                .node = New TreeNode(patientKey & "_" & surname & "_" & forename), _
                                .nodeText = "IUCD Enhanced Service", _
                                .pass = False}
                        iFit.node.Text = startDate.ToString("dd/MM/yyyy") & " - IUCD Enhanced Service"
                        'add to Month field
                        If startDate.Month = 1 Then row.Item("Month") = "January"
                        ' Full English month names are stored so GroupbyMonth can match them; for
                        ' example, a start date in month 3 stores "March".
                        If startDate.Month = 2 Then row.Item("Month") = "February"
                        If startDate.Month = 3 Then row.Item("Month") = "March"
                        If startDate.Month = 4 Then row.Item("Month") = "April"
                        If startDate.Month = 5 Then row.Item("Month") = "May"
                        If startDate.Month = 6 Then row.Item("Month") = "June"
                        If startDate.Month = 7 Then row.Item("Month") = "July"
                        If startDate.Month = 8 Then row.Item("Month") = "August"
                        If startDate.Month = 9 Then row.Item("Month") = "September"
                        If startDate.Month = 10 Then row.Item("Month") = "October"
                        If startDate.Month = 11 Then row.Item("Month") = "November"
                        If startDate.Month = 12 Then row.Item("Month") = "December"

                        ' The tag lets the tree show the patient tooltip and the debug option for
                        ' this fitting node.
                        Dim ti As New EScroSVNew.TreeInfo(surname, forename, dateOfBirth, CHINumber, patientKey, "IUCD")
                        iFit.node.Tag = ti
                        ti.IsMainNode = True
                        ti.AllowDebug = True
                        ti.AllowForceClaim = False
                        ti.ToolTipTitle = surname & ", " & forename

                        ' The procedure point: a passing row gets a green child node and a SubType
                        ' from the flag; otherwise it gets a red node and "procedure unknown".
                        If fit.pass Then
                            'claim passed, include in audit

                            If f = 1 Then row.Item("SubType") = "Fitted" Else row.Item("SubType") = "Re-Fitted"
                            EScroSVNew.SVToolMain.addNode(iFit.node, EScroSVNew.SVToolMain.TreeIcon._warning, _
                                                    fit.resultDate.ToString("dd/MM/yyyy") & " - " & ReadCodes.GetDescription(fit.readcode), _
                                                    "Read code: " & fit.readcode, "Procedure", Color.DarkGreen, Nothing)
                            ' pointCount can reach at most 4: procedure, counselling, indication
                            ' and chlamydia.
                            pointCount += 1
                            Counts.Incriment("Procedure")
                            row.Item("Procedure") = ReadCodes.GetDescription(fit.readcode)
                        Else
                            'couldnt find a fitting recorded on the start date
                            row.Item("SubType") = "procedure unknown"
                            EScroSVNew.SVToolMain.addNode(iFit.node, EScroSVNew.SVToolMain.TreeIcon._warning, _
                                                     "Procedure type not recorded on date of E.S. Completed", _
                                                     "Fitted or Re-Fitted not recorded on date E.S. Completed (" & startDate.ToString("dd/MM/yyyy") & ")", _
                                                     "Procedure", Color.Red, Nothing)
                            row.Item("Procedure") = "Not recorded"
                        End If

                        'has counselling been carried out 3 months before the IUCD fitting
                        fit = CheckForEntry(iFit.node, patientEvents, "Counselling", ReadCodes.GetWhere("Counselling"), startDate)
                        ' fit is reused for each check; every CheckForEntry call returns a new
                        ' result, so earlier values do not carry over.
                        If fit.pass Then
                            pointCount += 1
                            Counts.Incriment("Counselling")
                            row.Item("Counselling") = "Pass"
                        Else
                            row.Item("Counselling") = "Fail"
                        End If

                        'has indicator for IUCD fitting been recorded in the last 3 months?
                        fit = CheckForEntry(iFit.node, patientEvents, "Indication", ReadCodes.GetWhere("Indication"), startDate)
                        If fit.pass Then
                            pointCount += 1
                            Counts.Incriment("Indication")
                            row.Item("Indication") = "Pass"
                        Else
                            row.Item("Indication") = "Fail"
                        End If

                        'has chlamydia been checked (negative result) 3 months before IUCD fitting
                        fit = CheckForEntry(iFit.node, patientEvents, "Chlamydia Status", ReadCodes.GetWhere("Chlamydia"), startDate)
                        If fit.pass Then
                            pointCount += 1
                            Counts.Incriment("Chlamydia")
                            row.Item("Chlamydia") = "Pass"
                        Else
                            row.Item("Chlamydia") = "Fail"
                        End If


                        'has all 4 parts of the enhanced service passed?
                        If pointCount = 4 Then
                            ' Only a row scoring all four points is a claim. FitPass and FitFail
                            ' together count every decided fitting.
                            iFit.pass = True
                            Claim = True
                            Counts.Incriment("FitPass")
                            iFit.node.ImageIndex = 0
                            iFit.node.SelectedImageIndex = 0

                            ' In year-end mode the row is exported with identical arguments
                            ' whether or not it passed.
                            If EScroSVNew.SVToolMain.YearEndAudit Then EScroSVNew.SVToolMain.AddToExport(MainDataSet, row, ServiceNameFit, ServiceCodeFit, startDate, "0", 0, 0)
                        Else
                            If EScroSVNew.SVToolMain.YearEndAudit Then EScroSVNew.SVToolMain.AddToExport(MainDataSet, row, ServiceNameFit, ServiceCodeFit, startDate, "0", 0, 0)
                            Counts.Incriment("FitFail")
                            iFit.node.ImageIndex = 0
                            iFit.node.SelectedImageIndex = 0
                        End If

                        '6 week checks
                        Dim ChecksArrray() As DataRow = patientEvents.Select(ReadCodes.GetWhere("6week"), "StartDate ASC")
                        ' The checks are sorted oldest first and shown only when strictly after
                        ' the fitting day and inside startOfYear to AuditEnd, both ends included.
                        ' A check recorded on the fitting day itself is not shown.
                        For Each e As DataRow In ChecksArrray
                            Dim entryDate As Date = e.Item("StartDate")
                            Dim d As Date = entryDate.Date
                            If Date.Compare(d, startDate) > 0 _
                                    And Date.Compare(d, EScroSVNew.SVToolMain.startOfYear) >= 0 _
                                    And Date.Compare(d, EScroSVNew.SVToolMain.AuditEnd) <= 0 Then
                                EScroSVNew.SVToolMain.addNode(iFit.node, EScroSVNew.SVToolMain.TreeIcon._warning, d.ToString("dd/MM/yyyy") & " - IUCD 6 week check", "", "", Color.DarkGray, Nothing)
                            End If
                        Next

                        ' Attaches the finished fitting to the patient; createNodes later reads
                        ' these from the patient's fittings.
                        p.addFit(iFit)
#Region "table complete"
                        ' Points holds 0 to 4, and Pass is true only for 4, matching the FitPass
                        ' counter.
                        row.Item("Points") = pointCount
                        row.Item("Pass") = Claim
#End Region

                    Else
                        ' The patient object was still created above, but without a fitting it has
                        ' no fittings, so the tree groupings skip it.
                        row.Item("Included") = False
                    End If
                Catch ex As Exception
                    ' Builds a label from whatever fields are present, using placeholder text for
                    ' DBNull values, so even a broken row can be found under Unhandled Errors.
                    Dim invalidSurname As String = "<invalid surname>"
                    Dim InvalidForename As String = "<invalid forename>"
                    Dim invaliddateOfBirth As String = "<invalid date of birth>"
                    Dim invalidCHI As String = "<invalid CHInumber>"
                    If Not IsDBNull(row.Item("Surname")) Then invalidSurname = row.Item("Surname")
                    If Not IsDBNull(row.Item("Forename")) Then InvalidForename = row.Item("Forename")
                    If Not IsDBNull(row.Item("DateOfBirth")) Then
                        If IsDate(row.Item("DateOfBirth")) Then
                            Dim d As Date = row.Item("DateOfBirth")
                            invaliddateOfBirth = d.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(row.Item("CHINumber")) Then invalidCHI = row.Item("CHINumber")
                    Dim treeNode As TreeNode
                    treeNode = New TreeNode
                    treeNode.Text = invalidSurname & "; " & InvalidForename & "; DOB: " & invaliddateOfBirth & "; CHI: " & invalidCHI
                    treeNode.Tag = EScroSVNew.TreeInfo.ToolTipOnly(ex.Message, "")
                    UnhandledErrors.Nodes.Add(treeNode)
                    ' Disabling the audit row keeps it out of GroupbyMonth's "Enabled = True"
                    ' selection.
                    row.Item("Enabled") = False

                    ' Also disables the patient so GroupByPatient skips it. Any failure during
                    ' this lookup is ignored so the loop can continue.
                    Try
                        If Not IsDBNull(row.Item("PatientKey")) Then
                            Dim p As IUCDpatient = getPatient(row.Item("PatientKey"))
                            If p IsNot Nothing Then p.Disable()
                        End If
                    Catch
                    End Try
                End Try
                ' Runs after the Try block, so rows that failed still move the progress bar.
                currentProgress = currentProgress + stepSize
                worker.ReportProgress(currentProgress)
            Next
            Console.WriteLine("IUCD patients audited in " & (Now - auditStart).ToString)
            worker.ReportProgress(100)
            EScroSVNew.SVToolMain.SetStatusText("IUCD: Audit complete!")
            ' Counts decided fittings, both passed and failed. For example, 5 passes and 2 fails
            ' give 7 fittings and an estimate of 7 × 79.92.
            total = Counts.GetCount("FitPass") + Counts.GetCount("FitFail")
            incomeEst = total * PaymentFit

            '---------------- end of data entery -------------------'

            'this is all report stuff

            output.AddSummary("IUCD Fittings")
            ' The summary lines are added only when at least one row was audited.
            output.AddSummary("Number of IUCD Fitted/Re-fitted during this financial year", total)

            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", budget)

            ' The annual budget comparison is left out when the budget is zero.
            If budget <> 0 Then
                output.AddAnnualBudget(incomeEst, budget)
            End If
            '-----------------------------------------------

        Else
            worker.ReportProgress(0)
            EScroSVNew.SVToolMain.SetStatusText("IUCD: Audit skipped - no patients found")
        End If

        ' Runs in both branches; with no rows it records zero fittings and zero income against the
        ' budget.
        EScroSVNew.SVToolMain.AddToFinancial(MainDataSet, "IUCD", total, budget, incomeEst)

        ' Marks the audit done even when no rows were found, which enables createNodes and
        ' ToggleErrors.
        AuditState = True
        Return Counts.GetCount("FitPass")
    End Function

#End Region

    ''' <summary>
    ''' Looks for an entry matching RCfilter in the 90 days up to SearchDate, both ends included.
    ''' Rows are sorted newest first, so the most recent qualifying entry is reported. For example,
    ''' with SearchDate on day D, an entry on D-90 passes, while one on D-91 or D+1 does not. A
    ''' green child node is added on a pass, a red one on a fail, and none when nodename is Nothing.
    ''' </summary>
    Protected Function CheckForEntry(ByVal nodename As TreeNode, ByVal RCtable As DataTable, ByVal subject As String, ByVal RCfilter As String, ByVal SearchDate As Date) As result
        Dim result As New result
        Dim validDate As Date = SearchDate.AddDays(-90)
        Dim rows() As DataRow = RCtable.Select(RCfilter, "StartDate DESC")
        If rows.Length > 0 Then
            For Each row As DataRow In rows
                Dim eventDate As Date = row.Item("StartDate")
                Dim datePerformed As Date = eventDate.Date
                ' Only the date part is compared, so an entry at any time on the boundary days
                ' counts.
                If Date.Compare(datePerformed, validDate) >= 0 And Date.Compare(datePerformed, SearchDate) <= 0 Then
                    If Not nodename Is Nothing Then EScroSVNew.SVToolMain.addNode(nodename, EScroSVNew.SVToolMain.TreeIcon._warning, _
                                                                            datePerformed.ToString("dd/MM/yyyy") & " - " & subject & " recorded", _
                                                                                "Read code: " & row.Item("ReadCode"), _
                                                                            subject, Color.DarkGreen, Nothing)
                    result.readcode = row.Item("ReadCode")
                    result.pass = True
                    Exit For
                End If
            Next
        End If


        ' failReason is filled only here; a passing result leaves it empty.
        If result.pass = False Then
            If Not nodename Is Nothing Then
                EScroSVNew.SVToolMain.addNode(nodename, EScroSVNew.SVToolMain.TreeIcon._warning, _
                                              subject & " not recorded during 3 months prior to fitting", _
                                              "Not recorded during 3 months prior to fitting", _
                                              subject, Color.Red, Nothing)
            End If
            result.failReason = "Not recorded during 3 months prior to fitting."
        End If
        Return result
    End Function

#Region "button handling"

    ''' <summary>
    ''' Opens the payment report over the whole AuditTable, including rows later disabled, with the
    ''' practice and audit-period values passed as report parameters. The viewer opens as a
    ''' non-modal window.
    ''' </summary>
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnList.Click, menuList.Click
        Dim reports As New EScroSVNew.Reports()
        Dim report As hi_IUCDpayment = New hi_IUCDpayment()

        reports.Text = "EScro SV - IUCD Payment Report"
        reports.CrystalReportViewer1.ReportSource = report
        report.SetDataSource(AuditTable)
        report.ParameterFields("PracticeName").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeName)
        report.ParameterFields("PracticeCode").CurrentValues.AddValue(EScroSVNew.SVToolMain.PracticeCode)
        report.ParameterFields("AuditStart").CurrentValues.AddValue(EScroSVNew.SVToolMain.AuditStart)
        report.ParameterFields("AuditEnd").CurrentValues.AddValue(EScroSVNew.SVToolMain.AuditEnd)
        reports.Show()
    End Sub

    Public Overloads Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        'Annual Budget Reports
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            ' The Contains check stops the IUCD submenu being added twice when this is called
            ' again.
            reportsMenu.DropDownItems.Add(menuReports)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tab tree from scratch using whichever grouping radio button is checked, then
    ''' adds non-empty error groups when the error menu is checked.
    ''' </summary>
    Public Sub createNodes()
        If AuditState Then

            Tab.clearTree()


            If radioBtnFullList.Checked = True Then
                GroupByPatient()
            End If
            If radioBtnByMonth.Checked = True Then
                GroupbyMonth()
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
    ''' The header count is passed plus failed fittings, for example "Patient List (7)". Only
    ''' enabled patients with at least one fitting are listed, sorted by name and date of birth.
    ''' </summary>
    Private Sub GroupByPatient()
        Dim patientNode As New TreeNode("Patient List (" & Counts.GetCount("FitPass") + Counts.GetCount("FitFail") & ")")
        For Each patientRow As DataRow In patientListing.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            ' Every listing row has a matching patient, because newPatient adds to both
            ' collections together, so this lookup finds one.
            Dim p As IUCDpatient = getPatient(patientRow.Item("PatientKey"))
            If p.hasFittings Then
                Dim pNode As TreeNode = getPatientNode(p.patientKey)
                patientNode.Nodes.Add(pNode)
            End If
        Next

        patientNode.Expand()
        Tab.addNode(patientNode)
    End Sub
    ''' <summary>
    ''' Groups audit rows under month headers, listed from April through March. getPatientNode is
    ''' called once per audit row, so each row yields a patient node carrying all of that patient's
    ''' fittings under the row's month. Rows with a DBNull Month, such as non-flag-1 triggers, are
    ''' skipped.
    ''' </summary>
    Private Sub GroupbyMonth()
        Dim head_April As New TreeNode("April")
        Dim head_May As New TreeNode("May")
        Dim head_June As New TreeNode("June")
        Dim head_July As New TreeNode("July")
        Dim head_August As New TreeNode("August")
        Dim head_September As New TreeNode("September")
        Dim head_October As New TreeNode("October")
        Dim head_November As New TreeNode("November")
        Dim head_December As New TreeNode("December")
        Dim head_January As New TreeNode("January")
        Dim head_February As New TreeNode("February")
        Dim head_March As New TreeNode("March")
        Dim head_Unknown As New TreeNode("Unknown")

        ' Rows that threw during the audit were set Enabled False in doAudit's catch, so this
        ' filter keeps them out.
        For Each aRow As DataRow In AuditTable.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            Dim p As IUCDpatient = getPatient(aRow.Item("PatientKey"))
            Dim month As TreeNode
            If p.hasFittings Then
                Dim patientNode As TreeNode = getPatientNode(p.patientKey)
                If Not IsDBNull(aRow.Item("Month")) Then
                    Select Case aRow.Item("Month")
                        Case Is = "April" : month = head_April
                        Case Is = "May" : month = head_May
                        Case Is = "June" : month = head_June
                        Case Is = "July" : month = head_July
                        Case Is = "August" : month = head_August
                        Case Is = "September" : month = head_September
                        Case Is = "October" : month = head_October
                        Case Is = "November" : month = head_November
                        Case Is = "December" : month = head_December
                        Case Is = "January" : month = head_January
                        Case Is = "February" : month = head_February
                        Case Is = "March" : month = head_March
                    End Select
                    ' A patient node is added only when it has fitting children.
                    If patientNode.Nodes.Count > 0 Then month.Nodes.Add(patientNode)
                    month.Collapse()
                End If
            End If
        Next

        Dim monthNodes As New TreeNode("Months of Activity")
        ' Months with no patients are left out, and the whole group is added only when at least
        ' one month has entries.
        If head_April.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_April)
        If head_May.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_May)
        If head_June.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_June)
        If head_July.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_July)
        If head_August.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_August)
        If head_September.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_September)
        If head_October.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_October)
        If head_November.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_November)
        If head_December.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_December)
        If head_January.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_January)
        If head_February.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_February)
        If head_March.Nodes.Count > 0 Then monthNodes.Nodes.Add(head_March)

        If monthNodes.Nodes.Count > 0 Then
            monthNodes.Expand()
            Tab.addNode(monthNodes)
        End If
    End Sub

    ''' <summary>
    ''' Switching buttons raises CheckedChanged on both, but each handler acts only for the newly
    ''' checked one, so the tree is rebuilt once per switch.
    ''' </summary>
    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then createNodes()
    End Sub

    Private Sub radioBtnByMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByMonth.CheckedChanged
        If radioBtnByMonth.Checked = True Then createNodes()
    End Sub
#End Region

#Region "debug"
    ''' <summary>
    ''' Registers each of the patient's audit rows, oldest first, with the IUCD debug helper, then
    ''' writes the collected results into the "Debug" table. Nothing happens when the patient has no
    ''' audit rows.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim startAuditTime As Date = Now()

        ' Single quotes are doubled so keys containing an apostrophe still form a valid filter.
        Dim auditRows() As DataRow = AuditTable.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'", "StartDate ASC")
        If auditRows.Length > 0 Then
            For Each row As DataRow In auditRows
                'create a view of the data excusivly for one patient for quicker parsing
                Dim patientEvents As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim patientTerms() As DataRow = MainDataSet.Tables("ReadCodes").Select("patientkey = '" & Replace(patientKey, "'", "''") & "'")
                For Each term As DataRow In patientTerms
                    patientEvents.ImportRow(term)
                Next

                Dim dateStarted As Date = row.Item("StartDate")
                Dim startDate As Date = dateStarted.Date
                Dim readcode As String = row.Item("Readcode")
                Dim patientDebug As EScroSVNew.ServiceDebug.DebugPatient = IUCDdebug.addPatient(patientKey, startDate, readcode)
            Next
            IUCDdebug.fillTable(patientKey, MainDataSet.Tables("Debug"), False)
        End If
    End Sub
#End Region

End Class
