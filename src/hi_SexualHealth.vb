' Audits each sexual health enhanced service episode in the year and turns the results into a
' tree, summary figures, fail records, export rows and a payment report. The constructor registers
' read code groups in readcodes. DoAudit then fills AuditTable with trigger rows through
' FillSHPatients, works out an episode window for each trigger, checks each criterion through
' DoDateAudit and files the outcome on a SexualHealthPatient held in PatientList. A second pass
' over PatientList settles each patient once, summing payments and writing exports and fails.
' createNodes, ToggleErrors, DebugPatient and the report handlers read the state DoAudit leaves,
' so they are meant to run after it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports EScroSVNew
Imports EScroSVNew.readCodeList
Imports EScroSVNew.outputDisplay
Imports EScroSVNew.ServiceDebug



''' <summary>
''' One instance holds the state of one audit run: the read code groups, the filled AuditTable, the
''' patient objects and the counters. The tree and the reports are built from that state.
''' </summary>
Public Class hi_SexualHealth
    ''' <summary>
    ''' Set only in DoAudit, when an included, enabled patient has no passing episode. ReportFails
    ''' uses it to choose between opening the fails report and showing a message.
    ''' </summary>
    Dim HasFails As Boolean = False

    Private TreeExclude As New TreeNode()
    ''' <summary>
    ''' Collects the duplicate trigger rows that FillSHPatients could not add to AuditTable. It is
    ''' shown only when it has children, by createNodes or ToggleErrors.
    ''' </summary>
    Private TriggerErrors As New TreeNode("Trigger Errors")
    ''' <summary>
    ''' Collects one node per trigger row whose audit threw an exception. The node's tooltip carries
    ''' the exception message.
    ''' </summary>
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    ''' <summary>
    ''' Payment for a passing patient with no HIV positive code. DoAudit assigns it per audited
    ''' episode, and it is also passed to the payment report as a parameter.
    ''' </summary>
    Private Const paymentOther As Double = 106.55
    ''' <summary>
    ''' Payment used instead of paymentOther when the patient has an HIV positive code of any date.
    ''' </summary>
    Private Const paymentHIV As Double = 213.11

    ''' <summary>
    ''' Named counters. "passed", "failed" and "open passed" count patients in DoAudit's second
    ''' loop. "total episodes", "females", "highrisk" and the criterion counters count audited
    ''' episodes, so each criterion's fail figure in the summary is its episode base minus its
    ''' passes.
    ''' </summary>
    Protected counts As New CountObject("passed", "failed", "females", "highrisk", "passHistory", "passAssHighRisk", "passDiag", "passContact", "passCondom", "passHealth", "passPrescribing", "passContraception", "passCerv", "passScrnHIV", "passScrnSyph", "passScrnGon", "passScrnChla", "passScrnHepB", "passVaccHepB", "open passed", "total episodes")
    ''' <summary>
    ''' Read code groups registered in the constructor. Every criterion filter, flag lookup and
    ''' description lookup in DoAudit and DebugPatient goes through this object.
    ''' </summary>
    Protected readcodes As New readCodeList
    Private output As New EScroSVNew.outputDisplay
    ''' <summary>
    ''' False until DoAudit has finished. createNodes and ToggleErrors do nothing while it is False.
    ''' </summary>
    Private AuditState As Boolean
    Private Tab As ServiceTab

    ' -- controls
    Private WithEvents btnFails As New Button
    Private WithEvents btnPayment As New Button
    Private WithEvents radioBtnByPass As New RadioButton
    Private WithEvents radioBtnFullList As New RadioButton

    ' -- Dataset and tables
    Protected MainDataSet As DataSet
    ''' <summary>
    ''' An empty copy of the destination table's schema, made in the constructor. FillSHPatients
    ''' clears it and refills it with one row per trigger. DoAudit then writes the per-criterion
    ''' results and flags back into those rows, and the payment report reads them.
    ''' </summary>
    Protected AuditTable As DataTable


    ' -- variable for data initialsation
    Private a_noPatients As Boolean = True
    ''' <summary>
    ''' True until DoAudit keeps an episode. It turns False as soon as an episode passes the
    ''' inclusion checks, even if that episode's window later proves to end before the year and is
    ''' never audited.
    ''' </summary>
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    ' -- Collections to store object data
    Protected PatientList As New Collections.ObjectModel.Collection(Of SexualHealthPatient)

    ' -- Error reporting
    Private errorMenu As ToolStripMenuItem

    '  -- Report menu items
    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    ''' <summary>
    ''' The Sexual Health submenu wraps the Payment and Fails items. Their Click events go to
    ''' CompleteReport and ReportFails, the same handlers as the matching buttons.
    ''' </summary>
    Private menuReports As New ToolStripMenuItem("Sexual Health", Nothing, menuPayment, menuFails)

    ' -- debug object for testing
    Private SexualHealthDebug As New ServiceDebug("Sexual Health")


    ''' <summary>
    ''' Keeps the shared data set and clones only the schema of destTable, so audit results are
    ''' written to a new table rather than the caller's. It then registers each read code group with
    ''' its description and flag and wires the tab buttons. The group names registered here are the
    ''' keys that DoAudit and DebugPatient pass to readcodes.GetWhere, so renaming a group means
    ''' changing both sides.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        MainDataSet = source
        AuditTable = destTable.Clone
        Tab = New ServiceTab("Sexual Health", treeImages)
        Me.errorMenu = errors

        ' Starts from an empty list, so the registrations below are the only groups.
        readcodes.Clear()

        ' -- triggers
        readcodes.AddTrigger("9kF..")                         'NDAP Sexual health

        ' -- not direct trigger based sheck but used to exclude triggers
        readcodes.Add("Stopped", "Enhanced Service Completed", 1, "9kF0.")
        ' The term ID stored for the completion code is read back in DoAudit. It is used when
        ' offering to insert that code for a patient whose last episode is still open.
        readcodes.SetTermID("9kF0.", "YanOb")
        ' The trigger code is also a Stopped code with flag 2, so a later trigger closes the
        ' earlier episode on the day before it. The trigger row itself never counts as a stop,
        ' because only stop entries dated strictly after the trigger date are used.
        readcodes.Add("Stopped", "New Episode Started", 2, "9kF..")

        ' -- date codes
        readcodes.Add("HIVpos", "", 0, "43C3.")       'HIV positive
        readcodes.Add("History", "", 0, "11Z..")       'Recording sexual and reproductive health event and/or follow-up
        ' Any HighRisk code inside the window passes the assessment. Only a code whose description
        ' is Yes makes the episode high risk and adds the two Hep B criteria.
        readcodes.Add("HighRisk", "Yes", 1, "14O..")               'High-risk behaviour reason for seeking contraceptive advice
        readcodes.Add("HighRisk", "No", 2, "115Z.")               'Not high-risk individual
        readcodes.Add("Diagnosis", "", 0, "9b05.")       'STI diagnosis codes
        readcodes.Add("Contact", "", 0, "65X..")        'Patient contact tracing
        readcodes.Add("Condoms", "", 0, "8D75.")       'Condom usage education
        readcodes.Add("HealthProm", "", 0, "6B...")      'Health promotion
        readcodes.Add("Prescribing", "", 0, "9bG..")      'Prescribing
        ' The Offered, Performed and Declined codes share one group, and DoDateAudit passes on any
        ' code of the group. An offer or a decline inside the window therefore satisfies a
        ' screening criterion just as a recorded test does.
        readcodes.Add("scrnHIV", "Offered", 1, "9Op0.")       'Offer HIV screening test
        readcodes.Add("scrnHIV", "Performed", 2, "6827.")       'HIV screening test
        readcodes.Add("scrnHIV", "Declined", 3, "8I3p.")       'HIV test declined
        readcodes.Add("scrnSyph", "Offered", 1, "9Oq1.")       'Offer syphilis screening test
        readcodes.Add("scrnSyph", "Performed", 2, "4389.")       'Serology (syphilis) screening test
        readcodes.Add("scrnSyph", "Declined", 3, "8I3t.")       'Syphilis screening test declined
        readcodes.Add("scrnGon", "Offered", 1, "6812.")       ' Offer gonorrhoea testing
        readcodes.Add("scrnGon", "Performed", 2, "4JLA.")       'Gonorrhoea screening test
        readcodes.Add("scrnGon", "Declined", 3, "8I3o.")       'Gonorrhoeal screening test declined
        readcodes.Add("scrnChla", "Offered", 1, "9Oq0.")       'Offer chlamydia screening test
        readcodes.Add("scrnChla", "Performed", 2, "4JK9.", "4JKD.", "68K7.") 'Chlamydia screening test
        readcodes.Add("scrnChla", "Declined", 3, "8I3T.")       'Chlamydia screening test declined.
        readcodes.Add("scrnHepB", "Offered", 1, "9Op2.")       'Offer hep B blood screening test codes
        readcodes.Add("scrnHepB", "Performed", 2, "6828.")       'Hep B screening test
        readcodes.Add("scrnHepB", "Declined", 3, "8I3u.")       'Hep B screening test declined
        ' Both vaccHepB flags sit in the same group, so either a vaccination entry or a
        ' completed-course entry passes the criterion.
        readcodes.Add("vaccHepB", "", 1, "68N3.", "8I3r.", "65F1.", "65F2.", "65F3.", "65F4.")  'Hepatitis B vaccination
        readcodes.Add("vaccHepB", "", 2, "68N1.")               'Course of hepatitis B vaccination completed
        readcodes.Add("Contracept", "", 0, "61...") 'Contraception

        ' The two CerviSmear codes differ only in description, and DoDateAudit passes on either of
        ' them.
        readcodes.Add("CerviSmear", "Yes", 0, "6856.")
        readcodes.Add("CerviSmear", "No", 0, "685F.")

        btnFails.Text = "Fails"
        btnPayment.Text = "Payment"
        ' The buttons reach CompleteReport and ReportFails through the Handles clauses on those
        ' methods.
        Tab.AddReportButtons(btnPayment, btnFails)
        radioBtnByPass.Text = "Pass/Fail"
        ' Pass/Fail grouping is the default view. createNodes reads these checked states to choose
        ' the grouping.
        radioBtnByPass.Checked = True
        radioBtnFullList.Text = "Full A-Z List"
        Tab.AddGroupButtons(radioBtnByPass, radioBtnFullList)

    End Sub

    ''' <summary>
    ''' Returns the tab page built by the ServiceTab wrapper.
    ''' </summary>
    Public Function getTab() As TabPage
        Return Tab.GetTab
    End Function

    ''' <summary>
    ''' The Contains check keeps the Sexual Health submenu from being added twice when this is
    ''' called more than once.
    ''' </summary>
    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then
            reportsMenu.DropDownItems.Add(menuReports)
        End If

    End Sub

    ''' <summary>
    ''' Hands the summary, criteria, money and icon entries that DoAudit collected to output, for
    ''' drawing on the tab.
    ''' </summary>
    Public Sub renderOutput()
        output.render(Tab)
    End Sub

    '
    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

    '
    Public ReadOnly Property Claims() As Integer
        Get
            ' Number of patients counted as passed in DoAudit's second loop, that is, patients
            ' paid this year.
            Return counts.GetCount("Passed")
        End Get
    End Property

    '
    Public ReadOnly Property Fails() As Integer
        Get
            ' Number of included, enabled patients with no passing episode.
            Return counts.GetCount("Failed")
        End Get
    End Property

    '
    Public Sub ToggleErrors(ByVal state As Boolean)
        ' Does nothing before an audit has run. Error groups are added collapsed, or removed, only
        ' when they hold at least one node, so an empty group never appears.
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

    ''' <summary>
    ''' Linear search over PatientList by key. DoAudit uses it to decide whether a trigger row
    ''' starts a new patient.
    ''' </summary>
    Private Function PatientExists(ByVal patientKey As String) As Boolean
        For Each checkPatient As SexualHealthPatient In PatientList
            If checkPatient.PatientKey = patientKey Then
                Return True
            End If
        Next
        Return False
    End Function

    '
    Private Function AddPatient(ByVal patientRow As DataRow) As SexualHealthPatient
        ' Builds the patient and its tree node from the row of that patient's first included
        ' episode. The caller marks that row as FirstEpisode.
        Dim newPatient As New SexualHealthPatient(patientRow)
        PatientList.Add(newPatient)
        Return newPatient
    End Function

    '
    Private Function getPatient(ByVal PatientKey As String)
        For Each thisPatient As SexualHealthPatient In PatientList
            If thisPatient.PatientKey = PatientKey Then
                Return thisPatient
            End If
        Next
        Return Nothing
    End Function

    '
    Private Sub AddEpisode(ByVal Patientkey As String, ByVal EpisodeNode As TreeNode, ByVal pass As Boolean)
        ' Puts the episode node under the first patient with the key. A passing episode sets Pass,
        ' but a failing one never clears it, so a patient stays passed once any of their episodes
        ' has passed.
        For Each thispatient As SexualHealthPatient In PatientList
            If thispatient.PatientKey = Patientkey Then
                thispatient.PatientNode.Nodes.Add(EpisodeNode)
                If pass = True Then
                    thispatient.Pass = True
                End If
                Exit For
            End If
        Next
    End Sub

    '
    Public Function GetTriggers() As String()
        Return readcodes.GetTriggers()
    End Function

    '
    Public Function GetReadCodes() As String()
        Return readcodes.GetReadCodes()
    End Function

    '
    Public Overridable Function DoAudit(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer
        ' Runs the whole audit and returns the number of paid patients. Each trigger row gets its
        ' episode window, all criteria are checked, and the episode is filed under its patient.
        ' Afterwards each patient is settled once, payments are summed and the summary is filled.
        ' An exception on one row is caught so the remaining rows are still audited.
        Dim startTime As Date = Now()

        Dim passPayment As Decimal = 0
        Dim failPayment As Decimal = 0
        Dim OpenPayment As Decimal = 0
        ' Annual budget for this service. A zero budget skips the budget comparison near the end.
        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("SexualHealth")

        '  -- get the data for this LES
        FillSHPatients(AuditTable, readcodes.GetTriggerWhere, MainDataSet, worker, TriggerErrors)

        ' With no trigger rows the per-row audit is skipped. The financial entry is still written
        ' and AuditState is still set below.
        If AuditTable.Rows.Count > 0 Then
            ' Each row is worth 100 divided by the row count. Example: with 8 rows the running
            ' total goes 12.5, 25, 37.5. Convert.ToInt32 rounds halves to even, so it reports 12,
            ' 25, 38.
            Dim reportPercent As Decimal = 100 / AuditTable.Rows.Count
            Dim reportProgress As Decimal = 0
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Sexual Health: Starting Audit")

            ' FillSHPatients sorts the rows by surname, forename and trigger date, so each
            ' patient's episodes are visited in date order. The values left in LastCycleOpen,
            ' LastCycleStart and payment therefore come from the patient's latest audited episode.
            For Each patientRow As DataRow In AuditTable.Rows
                Try

                    '  -- get some data off the data set
                    Dim surname As String = StrConv(patientRow.Item("Surname"), VbStrConv.ProperCase)
                    Dim forename As String = StrConv(patientRow.Item("Forename"), VbStrConv.ProperCase)
                    Dim DOB As Date = patientRow.Item("DateOfBirth")
                    Dim CHI As String = "" 'add CHI
                    ' The CHI number is optional, and a null value leaves it empty.
                    If Not IsDBNull(patientRow.Item("CHINumber")) Then
                        CHI = patientRow.Item("CHINumber")
                    End If
                    Dim TriggerDate As Date = patientRow.Item("StartDate")
                    ' Dropping the time of day makes every window comparison work on whole days.
                    Dim triggerFullDate As Date = TriggerDate.Date
                    Dim triggerReadCode As String = patientRow.Item("Readcode")
                    Dim Sex As String = patientRow.Item("Sex")
                    Dim patientKey As String = patientRow.Item("PatientKey")
                    ' Row filter for this patient, reused on the ReadCodes table.
                    Dim patientKeyValue As String = "patientkey = '" & patientKey & "'"
                    ' A Date set to Nothing holds the default date. The code treats that value as
                    ' "not found" for both HIVpositivedate and stoppedDate.
                    Dim HIVpositivedate As Date = Nothing
                    Dim HIVpositive As Boolean = False
                    Dim IsHighRisk As Boolean = False
                    Dim includeThisEpisode As Boolean = True 'assume include until something says it doesnt belong
                    Dim passes As Integer = 0
                    Dim stoppedDate As Date = Nothing

                    Dim CriteriaResult As Result

                    SVToolMain.SetStatusText("Sexual Health: Auditing " & surname & ", " & forename)

                    '  -- get all read codes for this patient
                    Dim relevantRows As DataTable = MainDataSet.Tables("ReadCodes").Clone

                    ' Copies only this patient's rows into a schema clone, so each criterion
                    ' search below scans just this patient's codes.
                    For Each thisReadCode As DataRow In MainDataSet.Tables("ReadCodes").Select(patientKeyValue)
                        relevantRows.ImportRow(thisReadCode)
                    Next

                    '  -- get the close date for this patient and record so we can pass it to dateaudit
                    '  -- so criteria not met after this is not flagged as a failure
                    Dim episodeNode As New TreeNode
                    ' Stop entries are taken in date order, and the first one dated strictly after
                    ' the trigger closes the episode. Example: a trigger on 10/04 and a new
                    ' trigger on 20/05 give a stop date of 19/05. A completion code on 20/05 gives
                    ' 20/05 and also adds a grey node.
                    Dim StoppedRows() As DataRow = relevantRows.Select(readcodes.GetWhere("Stopped"), "StartDate ASC")
                    For Each thisRow As DataRow In StoppedRows
                        Dim thisDate As Date = thisRow.Item("StartDate")
                        Dim thisDateFull As Date = thisDate.Date
                        If thisDateFull > triggerFullDate Then
                            Dim SourceValue As String = thisRow.Item("ReadCode")
                            ' Flag 1 is the enhanced service completed code, which ends the
                            ' episode on its own date.
                            Dim ReadCodeFlag As Integer = readcodes.GetFlag(thisRow.Item("ReadCode"))
                            If ReadCodeFlag = 1 Then
                                stoppedDate = thisDateFull
                                Dim closeNode As New TreeNode(stoppedDate.ToString("dd/MM/yyyy") & " - Enhanced Service Completed")
                                closeNode.ForeColor = Color.DarkGray
                                episodeNode.Nodes.Add(closeNode)
                            Else
                                ' Flag 2 is the next trigger, so the episode ends the day before
                                ' the new one starts.
                                stoppedDate = thisDateFull.AddDays(-1)
                            End If
                            ' The test uses the stop entry's own date, not the adjusted
                            ' stoppedDate. Example: a new trigger dated exactly on the start of
                            ' the year keeps this episode included. Its window then ends the day
                            ' before the year, so the audit check below skips it.
                            If thisDateFull < SVToolMain.startOfYear Then
                                includeThisEpisode = False
                            End If
                            ' Only the first stop after the trigger matters here, because later
                            ' stops belong to later episodes.
                            Exit For
                        End If
                    Next

                    '  -- special case where service registered but no stopped rowns
                    '  -- if patinet trigegered 90+ events before start of this financial year then
                    If stoppedDate = Nothing Then
                        ' With no stop the episode is taken to run 90 days. Example: a trigger on
                        ' 01/11 runs to 30/01, so with the year starting 01/04 the episode is
                        ' dropped.
                        If triggerFullDate.AddDays(90) < SVToolMain.startOfYear Then
                            includeThisEpisode = False
                        End If
                    End If
                    '  --
                    patientRow.Item("Included") = includeThisEpisode
                    If includeThisEpisode Then

                        '  -- add the patient if they are not already on the list
                        a_noPatients = False
                        Dim thisPatient As SexualHealthPatient
                        ' The first included episode creates the patient and flags its row as
                        ' FirstEpisode. The tree groupings use that flag to list each patient
                        ' once.
                        If Not PatientExists(patientKey) Then
                            thisPatient = AddPatient(patientRow)
                            patientRow.Item("FirstEpisode") = True
                        Else
                            thisPatient = getPatient(patientKey)
                        End If

                        Dim thisPatientInfo As TreeInfo = thisPatient.PatientNode.Tag
                        ' Each episode node is tagged with the object returned by Clone on the
                        ' patient's TreeInfo. The open-episode tooltip further down is set on this
                        ' object, not on the patient node's.
                        Dim thisEpisodeInfo As TreeInfo = thisPatientInfo.Clone  'this is the basis of all TreeNodes for this episode
                        episodeNode.Tag = thisEpisodeInfo

                        '  -- set episode start-stop date- either "from" to stopped date, or "from" to from+90
                        If stoppedDate = Nothing Then
                            ' With no stop date the label shows only the start, and CompletionDate
                            ' is left unset.
                            episodeNode.Text = "Episode Starting: " & triggerFullDate.ToString("dd/MM/yyyy")
                        ElseIf stoppedDate <= triggerFullDate.AddDays(90) Then
                            episodeNode.Text = "Episode Starting: " & triggerFullDate.ToString("dd/MM/yyyy") & " to " & stoppedDate.ToString("dd/MM/yyyy")
                            patientRow.Item("CompletionDate") = stoppedDate
                        Else
                            ' A stop more than 90 days after the trigger is capped at trigger plus
                            ' 90, for both the label and CompletionDate.
                            episodeNode.Text = "Episode Starting: " & triggerFullDate.ToString("dd/MM/yyyy") & " to " & triggerFullDate.AddDays(90).ToString("dd/MM/yyyy")
                            patientRow.Item("CompletionDate") = triggerFullDate.AddDays(90)
                        End If

                        '  -- get the end of the auditable episode for this patient- stopped date, audit end date
                        Dim auditEpisodeEnd As Date = triggerFullDate.AddDays(90)
                        If stoppedDate <> Nothing Then
                            If stoppedDate < triggerFullDate.AddDays(90) Then
                                auditEpisodeEnd = stoppedDate
                            End If
                        End If


                        '  -- do not audit if episode starts before this year
                        If auditEpisodeEnd >= SVToolMain.startOfYear Then

                            '  -- do date audiet calls 
                            thisPatient.included = True
                            ' Only episodes whose window reaches into the year are audited. Only
                            ' these mark the patient included and add to the episode total that
                            ' the criterion summary splits into passes and fails.
                            counts.Incriment("total episodes")
                            ' Each check below follows one pattern. A pass raises passes and its
                            ' counter and writes Pass to the row. A fail writes Fail and records
                            ' the reason on the patient for the fails report.
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("History"), "Sexual History", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("PassHistory")
                                patientRow.Item("SexualHistory") = "Pass"
                            Else
                                patientRow.Item("SexualHistory") = "Fail"
                                thisPatient.newFail("Sexual History", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("HighRisk"), "High Risk Assessment", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                ' DoDateAudit returns the latest code inside the window, so when
                                ' both a Yes and a No code fall inside it, the later one decides.
                                ' Example: Yes on 12/04 and No on 30/04 leave the episode not high
                                ' risk.
                                If readcodes.GetDescription(CriteriaResult.readcode) = "Yes" Then
                                    IsHighRisk = True
                                    patientRow.Item("IsHighRisk") = True
                                End If
                                passes = passes + 1
                                counts.Incriment("PassAssHighRisk")
                                patientRow.Item("HighRiskAssessment") = "Pass"
                            Else
                                patientRow.Item("HighRiskAssessment") = "Fail"
                                thisPatient.newFail("High Risk Assessment", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("Diagnosis"), "Diagnosis", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("PassDiag")
                                patientRow.Item("Diagnosis") = "Pass"
                            Else
                                patientRow.Item("Diagnosis") = "Fail"
                                thisPatient.newFail("Diagnosis", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("Contact"), "Contact Tracing", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passContact")
                                patientRow.Item("ContactTracing") = "Pass"
                            Else
                                patientRow.Item("ContactTracing") = "Fail"
                                thisPatient.newFail("Contact Tracing", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("Condoms"), "Condoms Given", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passCondom")
                                patientRow.Item("CondomsGiven") = "Pass"
                            Else
                                patientRow.Item("CondomsGiven") = "Fail"
                                thisPatient.newFail("Condoms given", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("HealthProm"), "Health Promotion", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passHealth")
                                patientRow.Item("HealthPromotion") = "Pass"
                            Else
                                patientRow.Item("HealthPromotion") = "Fail"
                                thisPatient.newFail("Health promotion", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("Prescribing"), "Prescribing", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passPrescribing")
                                patientRow.Item("Prescribing") = "Pass"
                            Else
                                patientRow.Item("Prescribing") = "Fail"
                                thisPatient.newFail("Prescribing", CriteriaResult.failReason, patientRow)
                            End If

                            '  -- HIV positive - screening test not needed
                            Dim HIVposFoundRows() As DataRow = relevantRows.Select(readcodes.GetWhere("HIVpos"), "StartDate DESC")    'HIV Positive in EScro
                            If HIVposFoundRows.Length > 0 Then
                                HIVpositivedate = CDate(HIVposFoundRows(0).Item("StartDate")).Date
                            End If
                            ' An HIV positive code passes HIV screening without a test and raises
                            ' the payment to paymentHIV; otherwise paymentOther applies. The
                            ' payment is reassigned on every audited episode, so the patient's
                            ' last audited episode sets the final value.
                            If HIVpositivedate <> Nothing Then
                                SVToolMain.addNode(episodeNode, SVToolMain.TreeIcon.Blank, HIVpositivedate.ToString("dd/MM/yyyy") & " - HIV positive, screening not required", , , Color.DarkGray)
                                passes = passes + 1
                                counts.Incriment("passScrnHIV")
                                patientRow.Item("HIVScreening") = "Pass"
                                patientRow.Item("HIVpositive") = True
                                thisPatient.payment = paymentHIV
                            Else
                                '  -- has a test- screening test performed
                                thisPatient.payment = paymentOther
                                CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("scrnHIV"), "HIV Screening", triggerFullDate, auditEpisodeEnd)
                                If CriteriaResult.pass = True Then
                                    passes = passes + 1
                                    counts.Incriment("passScrnHIV")
                                    patientRow.Item("HIVScreening") = "Pass"
                                Else
                                    patientRow.Item("HIVScreening") = "Fail"
                                    thisPatient.newFail("HIV Screening", CriteriaResult.failReason, patientRow)
                                End If
                            End If
                            '  --
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("scrnSyph"), "Syphilis Screening", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passScrnSyph")
                                patientRow.Item("SyphilisScreening") = "Pass"
                            Else
                                patientRow.Item("SyphilisScreening") = "Fail"
                                thisPatient.newFail("Syphilis Screening", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("scrnGon"), "Gonorrhoea Screening", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passScrnGon")
                                patientRow.Item("GonorrhoeaScreening") = "Pass"
                            Else
                                patientRow.Item("GonorrhoeaScreening") = "Fail"
                                thisPatient.newFail("Gonorrhoea Screening", CriteriaResult.failReason, patientRow)
                            End If
                            CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("scrnChla"), "Chlamydia Screening", triggerFullDate, auditEpisodeEnd)
                            If CriteriaResult.pass = True Then
                                passes = passes + 1
                                counts.Incriment("passScrnChla")
                                patientRow.Item("ChlamydiaScreening") = "Pass"
                            Else
                                patientRow.Item("ChlamydiaScreening") = "Fail"
                                thisPatient.newFail("Chlamydia Screening", CriteriaResult.failReason, patientRow)
                            End If
                            '  -- if highrisk- screen Hep B
                            If IsHighRisk = True Then
                                ' High-risk episodes are counted here. This counter is the base
                                ' for the two Hep B lines in the summary.
                                counts.Incriment("highRisk")
                                SVToolMain.addNode(episodeNode, SVToolMain.TreeIcon.Blank, "High risk patient criteria", , , Color.Blue)
                                CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("scrnHepB"), "Hep B Screening", triggerFullDate, auditEpisodeEnd)
                                If CriteriaResult.pass = True Then
                                    passes = passes + 1
                                    counts.Incriment("passScrnHepB")
                                    patientRow.Item("HepBScreening") = "Pass"
                                Else
                                    patientRow.Item("HepBScreening") = "Fail"
                                    thisPatient.newFail("Hep B Screening", CriteriaResult.failReason, patientRow)
                                End If
                                CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("vaccHepB"), "Hep B Vaccination", triggerFullDate, auditEpisodeEnd)
                                If CriteriaResult.pass = True Then
                                    passes = passes + 1
                                    counts.Incriment("passVaccHepB")
                                    patientRow.Item("HepBVaccination") = "Pass"
                                Else
                                    patientRow.Item("HepBVaccination") = "Fail"
                                    thisPatient.newFail("Hep B vaccination", CriteriaResult.failReason, patientRow)
                                End If
                            End If
                            '  -- if female - screen contraception & cervical smear
                            If Sex = "F" Then
                                ' Female episodes are counted here. This counter is the base for
                                ' the two female-only lines in the summary.
                                counts.Incriment("females")
                                SVToolMain.addNode(episodeNode, SVToolMain.TreeIcon.Blank, "Female only criteria", , , Color.Blue)
                                CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("Contracept"), "Current Method of Contraception", triggerFullDate, auditEpisodeEnd)
                                If CriteriaResult.pass = True Then
                                    passes = passes + 1
                                    counts.Incriment("passContraception")
                                    patientRow.Item("Contraception") = "Pass"
                                Else
                                    patientRow.Item("Contraception") = "Fail"
                                    thisPatient.newFail("Current method of contraception", CriteriaResult.failReason, patientRow)
                                End If
                                CriteriaResult = DoDateAudit(relevantRows, episodeNode, readcodes.GetWhere("CerviSmear"), "Cervical Smear", triggerFullDate, auditEpisodeEnd)
                                If CriteriaResult.pass = True Then
                                    passes = passes + 1
                                    counts.Incriment("passCerv")
                                    patientRow.Item("CervicalSmear") = "Pass"
                                Else
                                    patientRow.Item("CervicalSmear") = "Fail"
                                    thisPatient.newFail("Cervical Smear", CriteriaResult.failReason, patientRow)
                                End If
                            End If
                            ' -- set episode cycle open/close status
                            thisPatient.LastCycleOpen = (stoppedDate = Nothing)
                            ' Both fields are overwritten by each audited episode, so after the
                            ' loop they describe the latest one. The second loop uses them to
                            ' decide whether to offer a completion code insert.
                            thisPatient.LastCycleStart = triggerFullDate
                            ' Points is the number of criteria this episode passed.
                            patientRow.Item("Points") = passes
                            ' Every applicable criterion must pass: 7 core checks plus 4
                            ' screenings make 11, high risk adds 2 Hep B checks and female adds 2
                            ' more. Example: a high-risk female needs 11 + 2 + 2 = 15. A Sex value
                            ' other than M or F matches no threshold, so such an episode always
                            ' fails.
                            If (((IsHighRisk = True) And (Sex = "M" And passes = 13)) Or _
                                ((IsHighRisk = True) And (Sex = "F" And passes = 15)) Or _
                                ((IsHighRisk = False) And (Sex = "M" And passes = 11)) Or _
                                ((IsHighRisk = False) And (Sex = "F" And passes = 13))) Then

                                ' Example: a trigger on 01/03 with no stop has a window to 30/05,
                                ' so with the year ending 31/03 a passing episode goes to the open
                                ' branch.
                                If auditEpisodeEnd <= SVToolMain.endOfYear Then 'only add node and pass if claim deadline is inside current financial year
                                    episodeNode.ImageIndex = 12
                                    episodeNode.SelectedImageIndex = 12
                                    AddEpisode(patientKey, episodeNode, True)
                                    patientRow.Item("PassEpisode") = True
                                    ' Every trigger row of the patient is flagged, not only this
                                    ' one, so the payment report sees the patient as passing on
                                    ' all of their rows.
                                    For Each pr As DataRow In AuditTable.Select("Patientkey = '" & patientKey & "'")
                                        pr.Item("PassPatient") = True
                                    Next
                                    ' QualifyPayment and Pass are never set back to False during
                                    ' the audit, so one closed passing episode is enough for
                                    ' payment.
                                    thisPatient.QualifyPayment = True
                                Else
                                    ' CycleOpenAtYearEnd is also never reset. GroupByPass files
                                    ' the patient under the open group whenever it is set, even if
                                    ' another of their episodes qualified for payment.
                                    thisPatient.CycleOpenAtYearEnd = True
                                    episodeNode.ImageIndex = 24
                                    episodeNode.SelectedImageIndex = 24
                                    AddEpisode(patientKey, episodeNode, True)
                                    thisEpisodeInfo.ToolTipText = "This episode is passing but will still be open at the end of the financial year. To generate a claim" & Chr(13) & Chr(10) & _
                                    "in this financial year enhanced service complete must be recorded before the financial year end or the" & Chr(13) & Chr(10) & _
                                    "claim will be carried over into the following finanical year." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                    "Only the first passing episode that is completed during a financial year will generate a claim."
                                    thisEpisodeInfo.ToolTipTitle = surname & ", " & forename & ": Episode starting on " & triggerFullDate.ToString("dd/MM/yyyy")
                                    For Each pr As DataRow In AuditTable.Select("Patientkey = '" & patientKey & "'")
                                        pr.Item("OpenPass") = True
                                    Next
                                End If
                            Else
                                ' A failing episode is added without touching Pass, so an earlier
                                ' pass remains.
                                episodeNode.ImageIndex = 13
                                episodeNode.SelectedImageIndex = 13
                                AddEpisode(patientKey, episodeNode, False)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Placeholders stand in for any detail that is null or not a date, so the
                    ' error node can still be built from a damaged row.
                    Dim surnamex, forex, dobx, CHIx As String
                    surnamex = "<invalid surname>"
                    forex = "<invalid forename>"
                    dobx = "<invalid date of birth>"
                    CHIx = "<invalid CHI number>"

                    If Not IsDBNull(patientRow.Item("Surname")) Then surnamex = patientRow.Item("Surname")
                    If Not IsDBNull(patientRow.Item("Forename")) Then forex = patientRow.Item("Forename")
                    If Not IsDBNull(patientRow.Item("DateOfBirth")) Then
                        If IsDate(patientRow.Item("DateOfBirth")) Then
                            dobx = CDate(patientRow.Item("DateOfBirth")).ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(patientRow.Item("CHINumber")) Then CHIx = patientRow.Item("CHINumber")
                    Dim UnhandledErrorNode As New TreeNode

                    UnhandledErrorNode.Text = surnamex & "; " & forex & "; DOB: " & dobx & "; CHI: " & CHIx
                    UnhandledErrorNode.Tag = TreeInfo.ToolTipOnly(ex.Message)
                    UnhandledErrors.Nodes.Add(UnhandledErrorNode)
                    ' The row is marked as not enabled, and the patient object is disabled below.
                    ' A disabled patient drops out of the totals and both tree groupings.
                    patientRow.Item("Enabled") = False
                    ' -- try to get the object and disable it so tooltips dont say a fail happened!
                    Try
                        ' This nested Try keeps a second failure from escaping the outer handler.
                        ' The patient object may not exist yet if the error came before it was
                        ' created.
                        If Not IsDBNull(patientRow.Item("PatientKey")) Then
                            Dim errorPatient As SexualHealthPatient = getPatient(CStr(patientRow.Item("patientkey")))
                            If errorPatient IsNot Nothing Then
                                errorPatient.Disable()
                            End If
                        End If
                    Catch

                    End Try
                End Try

                ' Progress advances for every row, including rows that were skipped or threw.
                reportProgress = reportProgress + reportPercent
                worker.ReportProgress(Convert.ToInt32(reportProgress))

            Next

            ' Settles each patient once. Only included, enabled patients are counted as passed,
            ' open passed or failed.
            For Each PatientObject As SexualHealthPatient In PatientList

                If PatientObject.included = True And PatientObject.enabled = True Then
                    If PatientObject.Pass = True Then
                        ' A pass without QualifyPayment means every passing episode was still open
                        ' at year end. The patient is then counted and valued as open rather than
                        ' paid.
                        If PatientObject.QualifyPayment = True Then
                            '  id QUALIFY payment add to qualifypayment
                            counts.Incriment("passed")
                            ' The paid value is the patient's final payment figure, added once per
                            ' patient however many episodes passed.
                            passPayment = passPayment + PatientObject.payment
                            '  -- ADD TO THE EXPORT TABLE
                            SVToolMain.AddToExport(MainDataSet, PatientObject.PatientRow, "Sexual Health", , PatientObject.StartDate, PatientObject.payment)
                        Else
                            'else add to open cycle financial
                            counts.Incriment("open passed")
                            OpenPayment = OpenPayment + PatientObject.payment
                        End If
                    Else
                        ' A failing patient writes all fails collected from all their audited
                        ' episodes into the data set, and is made eligible for a forced claim from
                        ' the tree.
                        HasFails = True
                        counts.Incriment("failed")

                        ' failPayment sums what these patients would be worth if they passed.
                        failPayment = failPayment + PatientObject.payment
                        PatientObject.addFails(MainDataSet)
                        PatientObject.pInfo.AllowForceClaim = True
                    End If
                    '  -- create insert for stopped close read code where last stopped cycle is open at end
                    If PatientObject.LastCycleOpen = True Then
                        '  -- if emd of audit period can complete the last cycle add the next visit read code
                        If PatientObject.LastCycleStart.AddDays(90) >= SVToolMain.AuditEnd Then
                            '  -- add code
                            Dim stoppedcode() As String = readcodes.GetReadCodes("Stopped", 1)
                            '  -- should be one read code
                            If stoppedcode.Length = 1 Then
                                ' Reached only when the last audited episode had no stop code, the
                                ' last audited trigger plus 90 days is on or after AuditEnd, and
                                ' exactly one flag-1 Stopped code exists. That code and the term
                                ' ID set in the constructor are offered as a record insert.
                                Dim rc As String = stoppedcode(0)
                                PatientObject.pInfo.AddReadCodeInsert(rc, readcodes.GetTermID(rc), "Complete Sexual Health Enhanced Service", "If you continue this will add a sexual health enhanced service complete read code (" & rc & ") to the patients record on the date selected below." _
                                                 & vbCrLf & vbCrLf & "The claim for this cycle of treatment will be submitted during the financial year in which it is completed.", True)

                            End If

                        End If
                    End If
                End If
            Next

            '  -- report on the completed indicator
            Console.WriteLine("Sexual Health patients audited in " & (Now() - startTime).ToString)
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Sexual Health: Audit complete!")
            ' The summary lines count patients, while the criteria lines below count audited
            ' episodes.
            output.AddSummary("Patients who meet the payment criteria", counts.GetCount("passed"))
            If counts.GetCount("open passed") > 0 Then
                output.AddSummary("Patients who passed on a open episode only", counts.GetCount("open passed"), True)
            End If
            output.AddSummary("Patients who are eligible but do NOT meet the payment criteria", counts.GetCount("failed"))

            ' Each criterion's fails are the audited episodes minus its passes. Example: 40
            ' episodes with 35 history passes show 35 passed and 5 failed.
            Dim CriteriaTotal As Integer = counts.GetCount("total episodes")
            output.AddCriteria("Sexual History", counts.GetCount("PassHistory"), CriteriaTotal - counts.GetCount("PassHistory"))
            output.AddCriteria("High risk assessment", counts.GetCount("PassAssHighRisk"), CriteriaTotal - counts.GetCount("PassAssHighRisk"))
            output.AddCriteria("Diagnosis", counts.GetCount("PassDiag"), CriteriaTotal - counts.GetCount("PassDiag"))
            output.AddCriteria("Contact tracing", counts.GetCount("passContact"), CriteriaTotal - counts.GetCount("passContact"))
            output.AddCriteria("Condoms given", counts.GetCount("passCondom"), CriteriaTotal - counts.GetCount("passCondom"))
            output.AddCriteria("Health promotion", counts.GetCount("passHealth"), CriteriaTotal - counts.GetCount("passHealth"))
            output.AddCriteria("Prescribing", counts.GetCount("passPrescribing"), CriteriaTotal - counts.GetCount("passPrescribing"))
            output.AddCriteria("HIV screening", counts.GetCount("passScrnHIV"), CriteriaTotal - counts.GetCount("passScrnHIV"))
            output.AddCriteria("Syphilis screening", counts.GetCount("passScrnSyph"), CriteriaTotal - counts.GetCount("passScrnSyph"))
            output.AddCriteria("Gonorrhoea screening", counts.GetCount("passScrnGon"), CriteriaTotal - counts.GetCount("passScrnGon"))
            output.AddCriteria("Chlamydia screening", counts.GetCount("passScrnChla"), CriteriaTotal - counts.GetCount("passScrnChla"))
            output.AddCriteria("High Risk Patients Only")
            ' The Hep B lines use the high-risk episode count as their base and the female lines
            ' use the female episode count, since only those episodes were checked for them.
            output.AddCriteria("Hep B screening", counts.GetCount("passScrnHepB"), counts.GetCount("highRisk") - counts.GetCount("passScrnHepB"))
            output.AddCriteria("Hep B vaccination", counts.GetCount("passVaccHepB"), counts.GetCount("highRisk") - counts.GetCount("passVaccHepB"))
            output.AddCriteria("Female Patients Only")
            output.AddCriteria("Contraception Method", counts.GetCount("passContraception"), counts.GetCount("females") - counts.GetCount("passContraception"))
            output.AddCriteria("Cervical smear", counts.GetCount("passCerv"), counts.GetCount("females") - counts.GetCount("passCerv"))

            output.AddMoney("Current value of patients eligible for this LES", passPayment)
            If OpenPayment > 0 Then
                output.AddMoney("Current value of patients with open episodes", OpenPayment)
            End If
            output.AddMoney("Possible additional unearned income if failing patients pass", failPayment, True)
            output.AddMoney("Budget", True)
            output.AddMoney("Annual Budget", Budget)
            ' The annual budget comparison is skipped when the budget is zero.
            If Budget <> 0 Then
                output.AddAnnualBudget(passPayment, Budget)
            End If
            output.AddIcon(SVToolMain.TreeIcon.Passed, "Passed")
            output.AddIcon(SVToolMain.TreeIcon.Information, "Passed - episode still open", "No payment will be made unless the episode is closed at the end of the financial year." & vbCrLf & "An episode is assumed closed 90 days after being commenced if no enhanced service" & vbCrLf & "complete read code is present before then.")
            output.AddIcon(SVToolMain.TreeIcon.Failed, "Failed")
            output.AddIcon(SVToolMain.TreeIcon.Blank, "Patients have to pass 1 episode to qualify for payment", "Only 1 payment will be made per patient per year")

        Else
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("Sexual Health: skipped - no patients found")

        End If

        ' Written in both branches, so a run with no triggers still records its figures for this
        ' service.
        SVToolMain.AddToFinancial(MainDataSet, "Sexual Health", counts.GetCount("passed"), Budget, passPayment)

        ' Set only at the very end, so tree building and error toggling wait until the whole audit
        ' has run.
        AuditState = True

        ' Same figure as the Claims property.
        Return counts.GetCount("passed")

    End Function

    ''' <summary>
    ''' Re-audits one patient's episodes for the debug table, listing the entries behind each
    ''' criterion rather than passing or failing the patient. It reads AuditTable and its IsHighRisk
    ''' column, so it is only meaningful after DoAudit has filled them.
    ''' </summary>
    Public Function DebugPatient(ByVal PatientKey As String, ByVal debugTable As DataTable) As Integer
        Dim startTime As Date = Now()
        '  -- get the set of episode triggers
        Dim episodes() As DataRow = AuditTable.Select("PatientKey = '" & PatientKey & "'", "StartDate ASC")
        If episodes.Length > 0 Then
            For episodeCounter As Integer = 0 To episodes.GetUpperBound(0)

                '  -- reset everything before proceeding
                Dim TriggerDateDebug As Date = CDate(episodes(episodeCounter).Item("StartDate")).Date
                Dim RC1 As String = episodes(episodeCounter).Item("ReadCode")
                Dim Sex As String = episodes(episodeCounter).Item("Sex")
                Dim HIVpositive As Boolean = False
                Dim IsHighRisk As Boolean = False
                Dim includeThisEpisode As Boolean = True 'assume include until something says it doesnt belong

                '  -- get all read codes for this patient
                Dim relevantRows As DataTable = MainDataSet.Tables("ReadCodes").Clone
                Dim patientKeyValue As String = "patientkey = '" & PatientKey & "'"
                For Each thisReadCode As DataRow In MainDataSet.Tables("ReadCodes").Select(patientKeyValue)
                    relevantRows.ImportRow(thisReadCode)
                Next

                '  -- find the "close" date
                Dim episodeNode As New TreeNode
                Dim stoppedRC As String = ""
                Dim stoppedDate As Date = Nothing
                Dim StoppedRows() As DataRow = relevantRows.Select(readcodes.GetWhere("Stopped"), "StartDate ASC")
                If StoppedRows.Length > 0 Then
                    For stoppedIndex As Integer = 0 To StoppedRows.Length - 1
                        Dim thisDate As Date = CDate(StoppedRows(stoppedIndex).Item("StartDate")).Date
                        ' This compares dates only and has no 90-day start-of-year exclusion.
                        ' An episode kept here can differ from the one DoAudit kept.
                        If thisDate > TriggerDateDebug Then
                            stoppedRC = StoppedRows(stoppedIndex).Item("ReadCode")
                            Dim ReadCodeFlag As Integer = readcodes.GetFlag(StoppedRows(stoppedIndex).Item("ReadCode"))
                            ' Same flag rule as DoAudit: a completion code ends the episode on its
                            ' own date, and a later trigger ends it the day before.
                            If ReadCodeFlag = 1 Then
                                stoppedDate = thisDate
                            Else
                                stoppedDate = thisDate.AddDays(-1)
                            End If
                            If thisDate < SVToolMain.startOfYear Then
                                includeThisEpisode = False
                            End If
                            Exit For
                        End If
                    Next
                End If

                '  -- should we include this episode?
                If includeThisEpisode = True Then

                    Dim ThisPatientDebug As ServiceDebug.DebugPatient
                    If stoppedDate = Nothing Then
                        ' The stop date and stop code are passed only when a stop was found.
                        ThisPatientDebug = SexualHealthDebug.addPatient(PatientKey, TriggerDateDebug, RC1)
                    Else
                        ThisPatientDebug = SexualHealthDebug.addPatient(PatientKey, TriggerDateDebug, RC1, stoppedDate, stoppedRC)
                    End If

                    ' The debug window is 90 days from the trigger date, the same as the
                    ' DoAudit window.
                    Dim auditEpisodeEnd As Date = TriggerDateDebug.AddDays(90)
                    If stoppedDate <> Nothing Then
                        If stoppedDate < TriggerDateDebug.AddDays(90) Then
                            auditEpisodeEnd = stoppedDate
                        End If
                    End If

                    '  -- criteria
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("History"), "Sexual History", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("HighRisk"), "High Risk assessment", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("Diagnosis"), "Diagnosis", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("Contact"), "Contact Tracing", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("Condoms"), "Condoms given", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("HealthProm"), "Health promotion", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("Prescribing"), "Prescribing", TriggerDateDebug, auditEpisodeEnd)

                    '  -- HIV positive - screening test not needed
                    If relevantRows.Select(readcodes.GetWhere("HIVpos")).Length > 0 Then
                        ' The full date range lists every HIV positive entry as passing, whatever
                        ' its date.
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("HIVpos"), "HIV positive, screening not required", Date.MinValue, Date.MaxValue)
                    Else
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("scrnHIV"), "HIV Screening", TriggerDateDebug, auditEpisodeEnd)
                    End If

                    ' An HIV positive code of any date replaces HIV screening, as in DoAudit.
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("scrnSyph"), "Syphilis Screening", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("scrnGon"), "Gonorrhoea Screening", TriggerDateDebug, auditEpisodeEnd)
                    DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("scrnChla"), "Chlamydia Screening", TriggerDateDebug, auditEpisodeEnd)

                    '  -- if highrisk- screen Hep B
                    If episodes(episodeCounter).Item("IsHighRisk") Then
                        ' High risk comes from the IsHighRisk column that DoAudit wrote for this
                        ' row, not from a fresh check of the HighRisk codes.
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("scrnHepB"), "High Risk only - Hep B Screening", TriggerDateDebug, auditEpisodeEnd)
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("vaccHepB"), "High Risk only - Hep B vaccination", TriggerDateDebug, auditEpisodeEnd)
                    End If

                    '  -- if female - screen contraception & cervical smear
                    If Sex = "F" Then
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("Contracept"), "Female only - Current method of contraception", TriggerDateDebug, auditEpisodeEnd)
                        DebugDate(relevantRows, ThisPatientDebug, readcodes.GetWhere("CerviSmear"), "Female only - Cervical Smear", TriggerDateDebug, auditEpisodeEnd)
                    End If

                End If

            Next
            ' Fills debugTable from the entries collected for this patient across all of their
            ' episodes.
            SexualHealthDebug.fillTable(PatientKey, debugTable)
        End If

    End Function

    '
    Protected Function DoDateAudit(ByVal DTable As DataTable, ByVal nodeName As TreeNode, ByVal searchExpression As String, ByVal subject As String, ByVal StartDate As Date, ByVal EndDate As Date) As Result
        ' Checks one criterion. Rows matching searchExpression are sorted newest first, and the
        ' first one dated between StartDate and EndDate inclusive passes and supplies readcode.
        ' Example: entries on 05/08 and 20/04 with a window from 10/04 to 09/07 skip 05/08 and
        ' pass on 20/04. nodeName may be Nothing, to check without adding tree nodes.
        Dim DateAuditResult As New Result
        DateAuditResult.pass = False
        Dim foundRows() As DataRow = DTable.Select(searchExpression, "StartDate DESC")
        If foundRows.Length > 0 Then
            For Each thisrow As DataRow In foundRows
                Dim rowdate As Date = thisrow.Item("StartDate")
                Dim smdate As Date = rowdate.Date
                If smdate >= StartDate And smdate <= EndDate Then
                    DateAuditResult.pass = True
                    DateAuditResult.readcode = thisrow.Item("Readcode")
                    If Not nodeName Is Nothing Then
                        SVToolMain.addNode(nodeName, SVToolMain.TreeIcon.Passed, smdate.ToString("dd/MM/yyyy") & " - " & subject & " recorded", "read code: " & thisrow.Item("ReadCode"), subject, Color.DarkGreen)
                    End If
                    Exit For
                End If
            Next
            ' There are two fail texts: matching entries exist but all lie outside the window, or
            ' there is no matching entry at all.
            If DateAuditResult.pass = False Then
                If Not nodeName Is Nothing Then
                    SVToolMain.addNode(nodeName, SVToolMain.TreeIcon.Failed, subject & " not recorded within required dates", "Must be recorded between " & StartDate.ToString("dd/MM/yyyy") & " and " & EndDate.ToString("dd/MM/yyyy"), subject, Color.Red)
                End If
                DateAuditResult.failReason = "Not recorded within required dates. Must be recorded between " & StartDate.ToString("dd/MM/yyyy") & " and " & EndDate.ToString("dd/MM/yyyy")
            End If
        Else
            If Not nodeName Is Nothing Then
                SVToolMain.addNode(nodeName, SVToolMain.TreeIcon.Failed, subject & " not recorded ever", "Must be recorded between " & StartDate.ToString("dd/MM/yyyy") & " and " & EndDate.ToString("dd/MM/yyyy"), subject, Color.Red)
            End If
            DateAuditResult.failReason = "Not recorded ever. Must be recorded between " & StartDate.ToString("dd/MM/yyyy") & " and " & EndDate.ToString("dd/MM/yyyy")
        End If
        Return DateAuditResult
    End Function

    ''' <summary>
    ''' Debug counterpart of DoDateAudit. Instead of stopping at the first match, it logs every
    ''' entry inside the window as passing and every entry before StartDate as outside. Entries
    ''' after EndDate are not logged at all.
    ''' </summary>
    Private Sub DebugDate(ByVal DTable As DataTable, ByVal patientDebug As EScroSVNew.ServiceDebug.DebugPatient, ByVal searchExpression As String, ByVal subject As String, ByVal StartDate As Date, ByVal EndDate As Date)
        Dim thisCriteria As ServiceDebug.debugCriteria = patientDebug.newCriteria(subject, searchExpression)

        Dim foundRows() As DataRow = DTable.Select(searchExpression, "StartDate DESC")
        If foundRows.Length > 0 Then
            For foundCounter As Integer = 0 To foundRows.Length - 1
                Dim rowdate As Date = foundRows(foundCounter).Item("StartDate")
                Dim smdate As Date = rowdate.Date
                If smdate >= StartDate And smdate <= EndDate Then
                    thisCriteria.passed = True
                    thisCriteria.addEvent(foundRows(foundCounter).Item("ReadCode"), smdate, , foundRows(foundCounter).Item("Source"), "Passed on this entry")
                End If
                If smdate < StartDate Then
                    thisCriteria.addEvent(foundRows(foundCounter).Item("ReadCode"), smdate, , foundRows(foundCounter).Item("Source"), "Not recorded between " & StartDate.ToString("dd/MM/yyyy") & " and " & EndDate.ToString("dd/MM/yyyy"))
                End If
            Next
        End If

    End Sub

    '
    Private Sub FillSHPatients(ByVal DestinationTable As DataTable, ByVal filter As String, ByVal RCDataSet As DataSet, ByVal worker As System.ComponentModel.BackgroundWorker, Optional ByVal ErrorTree As TreeNode = Nothing)
        ' Copies the trigger rows matching filter into DestinationTable, sorted by surname,
        ' forename and trigger date; that order is the one DoAudit audits in. Progress is reported
        ' for each copied row.
        Dim startTime As Date = Now()
        Dim ReportProgress As Decimal = 0
        Dim reportPercent As Decimal
        Dim NewRow As DataRow
        '  -- clean up the old table
        DestinationTable.Clear()

        ' -- select triggers into table
        Dim triggersDR() As DataRow = RCDataSet.Tables("Triggers").Select(filter, "Surname ASC, Forename ASC, StartDate")
        ' With no triggers the table stays empty, and no progress or status is reported here.
        If triggersDR.Length > 0 Then

            reportPercent = 100 / triggersDR.Length
            ReportProgress = 0
            SVToolMain.SetStatusText("Filling table: " & DestinationTable.TableName)
            For Each xrow As DataRow In triggersDR

                ' -- add the patient details to the table
                NewRow = DestinationTable.NewRow
                ' Only these columns are filled here; the result columns that DoAudit writes are
                ' left for it.
                NewRow("PatientKey") = xrow.Item("PatientKey")
                NewRow("CHINumber") = xrow("CHINumber")
                NewRow("Surname") = xrow.Item("Surname")
                NewRow("Forename") = xrow.Item("Forename")
                NewRow("DateOfBirth") = xrow.Item("DateOfBirth")
                NewRow("SeenByClinicianCode") = xrow.Item("SeenByClinicianCode")
                NewRow("Readcode") = xrow.Item("Readcode")
                NewRow("EncounterKey") = xrow.Item("EncounterKey")
                NewRow("StartDate") = xrow.Item("StartDate")
                NewRow("DateRecorded") = xrow.Item("DateRecorded")
                NewRow("Extension") = xrow.Item("Extension")
                NewRow("Sex") = xrow.Item("Sex")
                NewRow("RegisteredClinicianCode") = xrow.Item("RegisteredClinicianCode")
                NewRow("IsDeducted") = xrow.Item("IsDeducted")
                NewRow("DeductionDate") = xrow.Item("DeductionDate")

                ' A failed clinician lookup leaves SeenByName unfilled without stopping the copy.
                Try
                    NewRow("SeenByName") = SVToolMain.getClinician(RCDataSet, xrow.Item("SeenByClinicianCode"))
                Catch ex As Exception

                End Try

                '  -- wrapped in try catch to handle duplicates which may happen
                Try
                    ' A row that breaks a table constraint is skipped. DoAudit passes
                    ' TriggerErrors, so such duplicates are listed there.
                    DestinationTable.Rows.Add(NewRow)

                Catch ex As Exception
                    If Not ErrorTree Is Nothing Then
                        '  -- duplicates may be caused by key changes- or may be real dups
                        ErrorTree.Nodes.Add("Duplicate Entry for Patient: " & NewRow("Surname") & ", " & NewRow("Forename") & ", DOB: " & Format(NewRow("DateOfBirth"), "dd/MM/yyyy") & "; Read code: " & NewRow("Readcode") & "(" & Format(NewRow("StartDate"), "dd/MM/yyyy") & ")")

                    End If
                End Try
                ReportProgress = ReportProgress + reportPercent
                worker.ReportProgress(Convert.ToInt32(ReportProgress))
            Next

            worker.ReportProgress(100)
            SVToolMain.SetStatusText("Filling table: " & DestinationTable.TableName & " (complete)")
            Console.WriteLine(DestinationTable.TableName & " table built in " & (Now() - startTime).ToString)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree after an audit in the grouping chosen by the radio buttons. It then adds
    ''' the error groups if the error menu item is checked.
    ''' </summary>
    Public Sub createNodes()
        Dim treeState As Boolean = AuditState
        If treeState = True Then
            Dim groupState As Boolean

            groupState = radioBtnByPass.Checked
            If groupState = True Then
                GroupByPass()
            End If

            groupState = radioBtnFullList.Checked
            If groupState = True Then
                GroupByFull()
            End If

            groupState = errorMenu.Checked
            If groupState = True Then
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

    '
    Private Sub GroupByPass()

        ' Clears the tree and files each included, enabled patient under Passed, Passed with an
        ' open episode, or Failed. Patients are reached through their FirstEpisode rows, sorted by
        ' surname, forename and date of birth, so each appears once and in that order.
        Tab.clearTree()

        ' -- pass and fail by episode node
        Dim PassNode As New TreeNode
        Dim PassOpenNode As New TreeNode
        Dim failNode As New TreeNode

        '  -- add uppoer level patient node
        For Each thisRow As DataRow In AuditTable.Select("FirstEpisode = True", "Surname, Forename, DateOfBirth")

            For Each thisPatient As SexualHealthPatient In PatientList
                If thisPatient.PatientKey = thisRow.Item("PatientKey") And thisPatient.included = True And thisPatient.enabled = True Then
                    thisPatient.PatientNode.Collapse()
                    ' Patient nodes get image 0 in this view; GroupByFull sets them to a pass or
                    ' fail image instead.
                    thisPatient.PatientNode.ImageIndex = 0
                    thisPatient.PatientNode.SelectedImageIndex = 0

                    If thisPatient.Pass = True Then
                        If thisPatient.CycleOpenAtYearEnd = True Then
                            PassOpenNode.Nodes.Add(thisPatient.PatientNode)
                        Else
                            PassNode.Nodes.Add(thisPatient.PatientNode)
                        End If
                    Else
                        failNode.Nodes.Add(thisPatient.PatientNode)
                    End If
                End If
            Next
        Next

        PassNode.Text = "Passed (" & PassNode.Nodes.Count.ToString & ")"
        PassNode.ImageIndex = 12
        PassNode.SelectedImageIndex = 12
        PassOpenNode.Text = "Passed - episode open at year end (" & PassOpenNode.Nodes.Count.ToString & ")"
        PassOpenNode.ImageIndex = 24
        PassOpenNode.SelectedImageIndex = 24
        failNode.Text = "Failed (" & failNode.Nodes.Count.ToString & ")"
        failNode.ImageIndex = 13
        failNode.SelectedImageIndex = 13
        ' Empty groups are left out of the tree.
        If PassNode.Nodes.Count > 0 Then
            Tab.addNode(PassNode)
        End If
        If PassOpenNode.Nodes.Count > 0 Then
            Tab.addNode(PassOpenNode)
        End If

        If failNode.Nodes.Count > 0 Then
            Tab.addNode(failNode)
        End If

    End Sub

    '
    Private Sub GroupByFull()

        ' Lists all included, enabled patients under one expanded node and shows their status
        ' through the image. It uses 12 for passed, 24 for passed but open at year end and 13 for
        ' failed, the same indices used on episode nodes.
        Tab.clearTree()

        Dim fullNode As New TreeNode("Full List")

        '  -- add uppoer level patient node
        For Each thisRow As DataRow In AuditTable.Select("FirstEpisode = True", "Surname, Forename, DateOfBirth")
            For Each thispatient As SexualHealthPatient In PatientList
                If thispatient.PatientKey = thisRow.Item("PatientKey") And thispatient.included = True And thispatient.enabled = True Then
                    Dim thisNode As TreeNode = thispatient.PatientNode
                    thisNode.Collapse()
                    If thispatient.Pass = True Then
                        If thispatient.CycleOpenAtYearEnd = True Then
                            thisNode.ImageIndex = 24
                            thisNode.SelectedImageIndex = 24
                        Else
                            thisNode.ImageIndex = 12
                            thisNode.SelectedImageIndex = 12
                        End If
                    Else
                        thisNode.ImageIndex = 13
                        thisNode.SelectedImageIndex = 13
                    End If
                    fullNode.Nodes.Add(thisNode)
                End If
            Next
        Next
        fullNode.Expand()
        ' The tooltip shows the paid and failed patient counts from DoAudit.
        fullNode.Tag = TreeInfo.ToolTipOnly("Passed: " & counts.GetCount("Passed").ToString & vbCrLf & "Failed: " & counts.GetCount("Failed").ToString)
        Tab.addNode(fullNode)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both buttons when the choice changes. Rebuilding only for the newly
    ''' checked one avoids a second rebuild.
    ''' </summary>
    Private Sub radioBtnByPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnByPass.CheckedChanged
        If radioBtnByPass.Checked = True Then
            createNodes()
        End If
    End Sub

    Private Sub radioBtnFullList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnFullList.CheckedChanged
        If radioBtnFullList.Checked = True Then
            createNodes()
        End If

    End Sub


    ''' <summary>
    ''' Shared by the button and the menu item. The fails report is filtered to this service's rows.
    ''' </summary>
    Private Sub ReportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFails.Click, menuFails.Click
        If HasFails = True Then
            SVToolMain.ShowFailsReport("EScro SV - Sexual Health Fails Report", True, MainDataSet, "{Fails.Service} = 'Sexual Health'")
        Else
            MessageBox.Show("There are no Sexual Health fails to report on.")
        End If
    End Sub

    ''' <summary>
    ''' Shows the payment report over AuditTable. The practice details, audit end date and both
    ''' payment rates are passed as report parameters.
    ''' </summary>
    Private Sub CompleteReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPayment.Click, menuPayment.Click
        Dim SVReportFrom As New Reports
        Dim CustReport As New hi_SexualHealthPayment

        SVReportFrom.Text = "EScro SV - Sexual Health Payment Report"
        SVReportFrom.CrystalReportViewer1.ReportSource = CustReport
        CustReport.SetDataSource(AuditTable)
        CustReport.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        CustReport.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        CustReport.ParameterFields("EndDate").CurrentValues.AddValue(SVToolMain.AuditEnd)
        CustReport.ParameterFields("PaymentHIV").CurrentValues.AddValue(paymentHIV)
        CustReport.ParameterFields("PaymentOther").CurrentValues.AddValue(paymentOther)
        SVReportFrom.Show()

    End Sub

    '  -- REPORT STRUCTURES ----------------------------------------
    Protected Class SexualHealthPatient
        ''' <summary>
        ''' One failed criterion, with its reason and the trigger row of the episode it failed in.
        ''' </summary>
        Private Structure Fail
            Public criteria As String
            Public failReason As String
            Public patientRow As DataRow
        End Structure


        Private s_patientKey As String
        Private s_surname As String
        Private s_forename As String
        Private s_CHINumber As String = ""
        Private s_dateofbirth As Date
        Private s_startDate As Date
        Private s_encounter As String
        ''' <summary>
        ''' Set by DoAudit once an episode of this patient is audited. Patients never audited are
        ''' left out of totals and trees.
        ''' </summary>
        Public included As Boolean = False
        Private s_qualifyPayment As Boolean = False
        Private s_PatientRow As DataRow
        Private s_enabled As Boolean = True
        ''' <summary>
        ''' Set when a passing episode's window ends after the year end.
        ''' </summary>
        Public CycleOpenAtYearEnd As Boolean = False
        Public LastCycleStart As Date
        Private s_patientNode As TreeNode
        Private s_pass As Boolean
        Private s_LastCycleOpen As Boolean = False
        Public Property LastCycleOpen() As Boolean
            Get
                Return s_LastCycleOpen
            End Get
            Set(ByVal value As Boolean)
                s_LastCycleOpen = value
            End Set
        End Property
        ''' <summary>
        ''' Amount due if the patient passes, set by DoAudit from the HIV positive check.
        ''' </summary>
        Public payment As Double
        ''' <summary>
        ''' Fails from every audited episode accumulate here, and addFails writes all of them.
        ''' </summary>
        Private fails As New Collections.ObjectModel.Collection(Of Fail)

        '
        ReadOnly Property pInfo() As TreeInfo
            Get
                ' Relies on Tag holding the TreeInfo set in the constructor.
                Return DirectCast(PatientNode.Tag, TreeInfo)
            End Get
        End Property

        '
        Public Property Pass() As Boolean
            Get
                Return s_pass
            End Get
            Set(ByVal value As Boolean)
                s_pass = value
            End Set
        End Property

        '
        Public Property QualifyPayment() As Boolean
            Get
                Return s_qualifyPayment
            End Get
            Set(ByVal value As Boolean)
                s_qualifyPayment = value
            End Set
        End Property

        '
        ReadOnly Property PatientRow() As DataRow
            Get
                Return s_PatientRow
            End Get
        End Property

        '
        Public Sub newFail(ByVal criteria As String, ByVal failReason As String, ByVal failPatientRow As DataRow)
            Dim thisFail As New Fail
            thisFail.criteria = criteria
            thisFail.failReason = failReason
            thisFail.patientRow = failPatientRow
            fails.Add(thisFail)
        End Sub

        '
        Public Sub addFails(ByVal reportDataSet As DataSet)
            ' Writes one fails entry per recorded failure, in the order they were recorded.
            For Each thisfail As Fail In fails
                SVToolMain.addToFails(reportDataSet, "Sexual Health", thisfail.criteria, thisfail.failReason, thisfail.patientRow)
            Next
        End Sub

        '
        Property PatientNode() As TreeNode
            Get
                ' When the node has no text, its tooltip is built from its children's texts, one
                ' per line.
                If s_patientNode.Text = "" Then
                    Dim thisInfo As TreeInfo = s_patientNode.Tag
                    Dim thistext As String = ""

                    For Each thisSubNode As TreeNode In s_patientNode.Nodes
                        thistext = thistext & vbNewLine & thisSubNode.Text
                    Next
                    s_patientNode.ToolTipText = thistext

                End If
                Return s_patientNode
            End Get
            Set(ByVal value As TreeNode)
                s_patientNode = value
            End Set
        End Property

        ReadOnly Property PatientKey() As String
            Get
                Return s_patientKey
            End Get
        End Property
        ReadOnly Property Encounter() As String
            Get
                Return s_encounter
            End Get
        End Property
        ReadOnly Property StartDate() As Date
            Get
                Return s_startDate
            End Get
        End Property

        '
        Public Sub Disable()
            ' A disabled patient is skipped in DoAudit's totals and in both tree groupings.
            s_enabled = False
        End Sub

        '
        ReadOnly Property enabled() As Boolean
            Get
                Return s_enabled
            End Get
        End Property

        '
        Public Sub New(ByVal PatientRow As DataRow)
            ' Takes the patient's details from the row of their first included episode. It builds
            ' the patient tree node and its TreeInfo, which supplies the node text, tooltip title
            ' and debug option; DoAudit later adds the force-claim option.
            Me.s_PatientRow = PatientRow
            s_patientKey = PatientRow.Item("PatientKey")
            s_surname = PatientRow.Item("Surname")
            s_forename = PatientRow.Item("Forename")
            ' Converting a null date of birth throws here, and DoAudit catches that as an
            ' unhandled error for the row.
            s_dateofbirth = CDate(PatientRow.Item("DateOfBirth")).Date
            If Not IsDBNull(PatientRow.Item("CHINumber")) Then
                s_CHINumber = PatientRow.Item("CHInumber")
            End If

            s_encounter = PatientRow.Item("EncounterKey")
            ' The patient's StartDate is the trigger of the row that created the patient, which is
            ' the first included episode. It is used for the export.
            s_startDate = PatientRow.Item("StartDate")
            s_pass = False
            s_patientNode = New TreeNode
            PatientNode.ForeColor = Color.BlueViolet

            '  -- new for tooltips redo
            Dim patientInfo As TreeInfo = New TreeInfo(PatientRow, "Sexual Health")
            PatientNode.Tag = patientInfo
            patientInfo.IsMainNode = True
            patientInfo.AllowDebug = True
            patientInfo.ToolTipTitle = s_surname & ", " & s_forename
            PatientNode.Text = patientInfo.NodeText()

        End Sub

    End Class

    ''' <summary>
    ''' Outcome of DoDateAudit: pass, readcode on a pass and failReason on a fail.
    ''' </summary>
    Protected Structure Result
        Dim pass As Boolean
        Dim readcode As String
        Dim resultDate As Date
        Dim failReason As String
    End Structure

End Class
