Imports EScroSVNew
Imports System.ComponentModel
Imports System.Collections.ObjectModel

''' <summary>
''' Audits IUCD fitting claims. Each AuditTable row is one trigger. Only fitting triggers are
''' checked. A fitting is paid only when all four checks pass: the procedure on the fit date, plus
''' counselling, indication and chlamydia screening within the 90 days before it.
''' </summary>
Public Class hi_IUCD_old

    ''' <summary>
    ''' Set only when a fitting fails its checks. Unhandled row errors do not set it. It decides
    ''' whether the fails report opens.
    ''' </summary>
    Private HasFails As Boolean = False

    Private TriggerErrors As New TreeNode("Trigger Errors")
    Private UnhandledErrors As New TreeNode("Unhandled Errors")

    ' Properties holding the count information
    Protected Counts As New CountObject("FitPass", "FitFail", "TotalChecks", "PaidChecks", "Pass Implanon", "Fail Implanon", "Procedure", "Counselling", "Chlamydia", "Indication")
    Protected ReadCodes As New readCodeList
    Private output As New outputDisplay

    ' Misc Control Creation
    Private Const PaymentFit As Double = 79.92
    Private Const PaymentCheck As Double = 21.31
    Private Const ServiceNameFit As String = "IUCD Fitted"
    Private Const ServiceNameCheck As String = "IUCD Checked"
    Private Const ServiceCodeFit As String = ""
    Private Const ServiceCodeCheck As String = ""
    Private AuditState As Boolean

    Private Tab As ServiceTab

    Dim WithEvents btnPayment As New Button
    Dim WithEvents btnFails As New Button

    Private a_noPatients As Boolean = True
    Public ReadOnly Property NoPatients() As Boolean
        Get
            Return a_noPatients
        End Get
    End Property

    Private nodes As New ServiceNodes
    Private IUCDdebug As New ServiceDebug("IUCD")

#Region "Basic Functioning Methods"

    'This variable is used as part of the whole system. Each service will pass its main datasource to this variable
    Protected MainDataSet As DataSet

    'The table referred to in this variable is the auditing table for the service
    Protected AuditTable As DataTable

    ' Defining the Menu items
    Private errorMenu As ToolStripMenuItem

    Private WithEvents menuFails As New ToolStripMenuItem("Fails")
    Private WithEvents menuPayment As New ToolStripMenuItem("Payment")
    Private menuReports As New ToolStripMenuItem("IUCD", Nothing, menuPayment, menuFails)

    Public Sub AddReportMenu(ByVal reportsMenu As ToolStripMenuItem)
        ' The Contains check stops the IUCD submenu being added twice when this is called more
        ' than once.
        If Not reportsMenu.DropDownItems.Contains(menuReports) Then reportsMenu.DropDownItems.Add(menuReports)
    End Sub

    ''' <summary>
    ''' Each patient key has one IUCDpatient and one patientListing row. The lookups below are
    ''' linear scans over this collection.
    ''' </summary>
    Protected IUCDpatients As New Collection(Of IUCDpatient)
    Private patientListing As New DataTable
    Private Function patientExists(ByVal patientkey As String) As Boolean
        For Each p As IUCDpatient In IUCDpatients
            If p.patientKey = patientkey Then Return True
        Next
        Return False
    End Function
    Private Function getPatientNode(ByVal patientKey As String) As TreeNode
        For Each p As IUCDpatient In IUCDpatients
            If p.patientKey = patientKey Then Return p.getPatientNode
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' An unknown key or a patient with no fittings both return an empty collection, so callers can
    ''' loop without a null check.
    ''' </summary>
    Private Function getFitNodes(ByVal patientKey As String) As Collection(Of TreeNode)
        For Each p As IUCDpatient In IUCDpatients
            If p.patientKey = patientKey Then
                If p.hasFittings Then Return p.getFits
                Exit For
            End If
        Next
        Return New Collection(Of TreeNode)
    End Function
    Private Function getPatient(ByVal patientKey As String) As IUCDpatient
        For Each p As IUCDpatient In IUCDpatients
            If p.patientKey = patientKey Then Return p
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The listing row is shared with the IUCDpatient, so the Enabled flag and the name fields read
    ''' later come from this row.
    ''' </summary>
    Private Function newPatient(ByVal patientKey As String, ByVal surname As String, ByVal forename As String, ByVal CHINumber As String, ByVal dateOfBirth As Date) As Altabex.hi_IUCD_old.IUCDpatient
        Dim r As DataRow = patientListing.NewRow
        r("PatientKey") = patientKey
        r("Surname") = surname
        r("Forename") = forename
        r("DateOfBirth") = dateOfBirth
        patientListing.Rows.Add(r)
        Dim p As New IUCDpatient(r)
        p.CHINumber = CHINumber
        IUCDpatients.Add(p)
        Return p
    End Function

#End Region

    ''' <summary>
    ''' Clone copies the audit table's columns but none of its rows. FillPatients fills this copy
    ''' later.
    ''' </summary>
    Public Sub New(ByRef source As DataSet, ByRef destTable As DataTable, ByVal treeImages As ImageList, ByVal errors As ToolStripMenuItem)

        'define and set the DataTable pointer
        MainDataSet = source

        ' copy the datacolumns from the original audit table to our new one
        AuditTable = destTable.Clone

        Tab = New EScroSVNew.ServiceTab("IUCD", treeImages)
        errorMenu = errors

        patientListing.Columns.Add("PatientKey")
        patientListing.Columns.Add("Surname")
        patientListing.Columns.Add("Forename")
        patientListing.Columns.Add("DateOfBirth", Type.GetType("System.DateTime"))
        patientListing.Columns.Add("Enabled", Type.GetType("System.Boolean"))
        ' New rows are listed by the "Enabled = True" filter until Disable clears the flag.
        patientListing.Columns("Enabled").DefaultValue = True

        ' Trigger flag 1 is the fitting and is the only flag doAudit and DebugPatient audit.
        ReadCodes.AddTrigger("", 1, "9kA0.")
        ReadCodes.AddTrigger("IUCD annual check", 2, "615F.")

        ReadCodes.Add("Indication", "postCoital", 1, "61A..")
        ReadCodes.Add("Indication", "IUCDcontraception", 2, "615..")
        ReadCodes.Add("Indication", "menorrhagia", 3, "K5920")
        ReadCodes.Add("Counselling", "", 0, "677B.")
        ReadCodes.Add("Procedure", ServiceNameFit, 1, "6151.")
        ReadCodes.Add("Procedure", "IUCD Re-Fitted", 2, "6153.")

        ' Chlamydia screening used
        ReadCodes.Add("Chlamydia", "", 0, "8I3T.", "43U..", "43U8.", "43U6.", "8I6h.")
        ' Six-week check codes are only displayed on the fit node and never counted.
        ReadCodes.Add("6week", "IUCD 6 week check", 0, "615L.")

        btnPayment.Text = "Payment"
        btnFails.Text = "Fails"
        Tab.AddReportButtons(btnPayment, btnFails)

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
            Return ReadCodes.GetReadCodes
        End Get
    End Property

    Public ReadOnly Property AuditCompleted() As Boolean
        Get
            Return AuditState
        End Get
    End Property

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

    ''' <summary>
    ''' Error roots are added or removed only after an audit, and only when they hold nodes.
    ''' </summary>
    Public Sub ToggleErrors(ByVal state As Boolean)
        'Turn on or off the trigger errors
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
    ''' Returns the number of fittings that passed all four checks.
    ''' </summary>
    Public Overridable Function doAudit(ByVal worker As BackgroundWorker) As Integer
        ' Record the current time
        Dim astart As Date = Now

        'fill the audit patients with the correct patients.
        SVToolMain.FillPatients(AuditTable, ReadCodes.GetTriggerWhere, MainDataSet, worker, True, TriggerErrors)

        Dim IncomeAvailable As Decimal = 0

        Dim Budget As Decimal = SVToolMain.ServiceControls.getBudget("IUCD")
        ' The annual budget is pro-rated by the number of audit months. For example, a budget of
        ' 1200 over 3 months gives 300.
        Dim PeriodBudget As Decimal = (Budget * SVToolMain.AuditDuration) / 12

        ' Processing all the patients which we know should be audited
        If AuditTable.Rows.Count > 0 Then     'If the audit table has no patients then skip the audit.

            ' Each row advances the bar by an equal share. For example, 8 rows give 12.5 per row.
            Dim ProgressIncriment As Decimal = 100 / AuditTable.Rows.Count
            Dim progress As Decimal = 0

            ' Update the Progress Bar/Label
            worker.ReportProgress(0)


            ' Go Through each patient and determine the IUCD Status
            For Each ar As DataRow In AuditTable.Rows


                Try

                    ' This is set for every row reached, including rows that later throw. An empty
                    ' AuditTable leaves it True.
                    a_noPatients = False

                    '**** WHO IS THE PATIENT ****
                    ' Information from tblAuditSummary -- this holds the information read from the extracts
                    ' that have been loaded.
                    ' Store the details of this patient in memory while we work through the services
                    ' we need these details to display on the notes
                    Dim Surname As String
                    Dim foreName As String
                    Dim DOB As Date
                    Dim CHInumber As String
                    Dim PatientKey As String
                    Dim FitDate As Date
                    Dim ReadCode As String

                    Dim checks As Integer = 0

                    ' A DBNull name or date throws here and drops the row into the Catch block.
                    Surname = StrConv(ar("Surname"), vbProperCase)
                    foreName = StrConv(ar("Forename"), vbProperCase)
                    DOB = ar("DateOfBirth")

                    CHInumber = ""
                    If Not IsDBNull(ar("CHINumber")) Then CHInumber = ar("CHINumber")

                    ' The time part is dropped so the procedure date can be compared with the
                    ' trigger date by day alone.
                    FitDate = CDate(ar("StartDate"))
                    FitDate = FitDate.Date

                    ReadCode = ar("Readcode")
                    PatientKey = ar("PatientKey")

                    SVToolMain.SetStatusText("IUCD: Auditing " & Surname & ", " & foreName)

                    ' Store a temporary table of the current patient and filter the dataset to load
                    ' only those records pertaining to the current patient.  We use this table
                    ' as our main datasource.
                    Dim TempRCTable As DataTable = MainDataSet.Tables("ReadCodes").Clone
                    ' Only this patient's read codes are copied, so the Selects below scan one
                    ' patient rather than the whole table.
                    For Each r As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & PatientKey & "'")
                        TempRCTable.ImportRow(r)
                    Next

                    Dim currentPatient As IUCDpatient
                    If patientExists(PatientKey) Then
                        currentPatient = getPatient(PatientKey)
                        ' This is cleared when the patient key has already been met in an earlier
                        ' AuditTable row.
                        ar("FirstEntry") = False
                    Else
                        currentPatient = newPatient(PatientKey, Surname, foreName, CHInumber, DOB)
                        ar("FirstEntry") = True
                    End If

                    Dim Audited As Boolean = False

                    ' Only the fitting trigger is audited here.
                    If ReadCodes.GetTriggerFlag(ReadCode) = 1 Then
                        '**** LOAD THE IUCD LOGIC HERE *****
                        ' IUCD fitting claim logic

                        ' Check for procedure/treatment (FITTED logic)

                        ' first calculate the result of the fitting
                        Dim resultP As result = Nothing
                        ' There is no Exit For here. If several procedure codes fall on the fit
                        ' date, the last row the Select returns sets readcode. The Select has no
                        ' sort order.
                        For Each CR As DataRow In TempRCTable.Select(ReadCodes.GetWhere("Procedure"))
                            Dim checkDate As Date = CDate(CR("StartDate")).Date
                            If checkDate = FitDate Then
                                resultP.pass = True
                                resultP.resultDate = checkDate
                                resultP.readcode = CR("ReadCode")
                            End If
                        Next

                        ' Flags come from the Procedure entries: 1 means Fitted, and 2 means
                        ' Re-Fitted, which falls into the Else branch.
                        Dim FlagR As Integer = ReadCodes.GetFlag(resultP.readcode)


                        ar("Type") = "IUCD"


                        '********* Fitting procedure Checks **************
                        Dim fit As New IUCDfit
                        'create a new node - We are going to create a new node to detail the current fitting
                        ' to make the grouping functionality easier - I will create a key name for the node
                        ' this should be PatientKey"_"PatientName"_"PatientForeName
                        fit.startDate = FitDate
                        ' The node name is PatientKey_Surname_Forename. The text set here is
                        ' rewritten later by getPatientNode or getFits.
                        fit.node = New TreeNode(PatientKey & "_" & Surname & "_" & foreName)
                        fit.nodeText = "IUCD Fitting"
                        fit.node.Text = FitDate.ToString("dd/MM/yyyy") & " - IUCD Fitting"
                        fit.pass = False

                        Dim IUCDinfo As New TreeInfo(Surname, foreName, DOB, CHInumber, PatientKey, "IUCD")
                        fit.node.Tag = IUCDinfo
                        IUCDinfo.IsMainNode = True
                        IUCDinfo.AllowDebug = True
                        IUCDinfo.ToolTipTitle = Surname & ", " & foreName

                        If resultP.pass Then

                            ' determine whether this fitting was originally a fit or re-fit
                            If FlagR = 1 Then
                                ar("SubType") = "Fitted"
                            Else
                                ar("SubType") = "Re-Fitted"
                            End If

                            'write a Pass node on the result of the Fit/Re-Fit
                            SVToolMain.addNode(fit.node, SVToolMain.TreeIcon.Tick, resultP.resultDate.ToString("dd/MM/yyyy") & " - " & ReadCodes.GetDescription(resultP.readcode), "Read code: " & resultP.readcode, "Procedure", Color.DarkGreen)
                            checks += 1
                            Counts.Incriment("Procedure")
                            ar("Procedure") = ReadCodes.GetDescription(resultP.readcode)
                        Else
                            ar("SubType") = "Fitted/Re-Fitted"
                            SVToolMain.addNode(fit.node, SVToolMain.TreeIcon.Cross, "Procedure type not recorded", "Fitted or Re-Fitted required on date Service Commenced (" & CDate(ar("StartDate")).ToString("dd/MM/yyyy") & ")", "Procedure", Color.Red)
                            ar("Procedure") = "Not recorded"
                            SVToolMain.addToFails(MainDataSet, "IUCD", "IUCD Fitting: procedure", "Fitted or Re-Fitted not recorded on date service Commenced", ar)
                        End If

                        ' Now we have done the fit we can start checking timescales...

                        ' Check for Counselling documented -- timescales -90d on this
                        resultP = CheckForEntry(fit.node, TempRCTable, "Counselling", ReadCodes.GetWhere("Counselling"), FitDate)
                        If resultP.pass Then
                            checks += 1
                            Counts.Incriment("Counselling")
                            ar("Counselling") = "Pass"
                        Else
                            ar("Counselling") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "IUCD", "IUCD Fitting: Counselling", resultP.failReason, ar)
                        End If

                        ' Check for Indication recorded  -- timescales -90d on this
                        resultP = CheckForEntry(fit.node, TempRCTable, "Indication", ReadCodes.GetWhere("Indication"), FitDate)
                        If resultP.pass Then
                            checks += 1
                            Counts.Incriment("Indication")
                            ar("Indication") = "Pass"
                        Else
                            ar("Indication") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "IUCD", "IUCD Fitting: Indication", resultP.failReason, ar)
                        End If

                        ' Check for Chlamydia Screening  -- timescales -90d on this
                        resultP = CheckForEntry(fit.node, TempRCTable, "Chlamydia Status", ReadCodes.GetWhere("Chlamydia"), FitDate)
                        If resultP.pass Then
                            checks += 1
                            Counts.Incriment("Chlamydia")
                            ar("Chlamydia") = "Pass"
                        Else
                            ar("Chlamydia") = "Fail"
                            SVToolMain.addToFails(MainDataSet, "IUCD", "IUCD Fitting: Chlamydia Screening", resultP.failReason, ar)
                        End If


                        ' checks goes up at most once per block: procedure, counselling,
                        ' indication and chlamydia. Anything under 4 is a fail.
                        If checks = 4 Then
                            'passed all 4 tests
                            fit.pass = True
                            Audited = True
                            Counts.Incriment("FitPass")
                            fit.node.ImageIndex = 12
                            fit.node.SelectedImageIndex = 12

                            'claim Item
                            SVToolMain.AddToExport(MainDataSet, ar, ServiceNameFit, ServiceCodeFit, FitDate, PaymentFit)
                        Else
                            HasFails = True
                            Counts.Incriment("FitFail")
                            fit.node.ImageIndex = 13
                            fit.node.SelectedImageIndex = 13
                            ' enable the option in the context menu to allow the claim to be forced
                            IUCDinfo.AllowForceClaim = True
                        End If

                        ' See if we have a 6 week check in the record and add it to the display (regardless of a fail status)
                        ' this shows how many times this patient has come for a checkup even though the other checkups may be outwith the optimum timescales.
                        For Each cr As DataRow In TempRCTable.Select(ReadCodes.GetWhere("6week"), "StartDate ASC")
                            Dim checkdate As Date = CDate(cr("StartDate")).Date
                            If checkdate > FitDate And checkdate >= SVToolMain.AuditStart And checkdate <= SVToolMain.AuditEnd Then
                                SVToolMain.addNode(fit.node, SVToolMain.TreeIcon.Comment, checkdate.ToString("dd/MM/yyyy") & " - IUCD 6 week check", "", "", Color.DarkGray)
                            End If
                        Next

                        ' The fit is stored whether it passed or failed, so every audited fitting
                        ' appears under its patient.
                        currentPatient.addFit(fit)
                        ar("Points") = checks
                        ar("Pass") = Audited

                    Else
                        ' Non-fitting triggers, such as the annual check, are excluded. Their
                        ' patient is still created but has no fittings, so GroupByPatient leaves
                        ' them out.
                        ar("Included") = False
                    End If
                Catch ex As Exception
                    ' place the details from the summary table into the tree for later analysis.

                    ' record the error into the node.
                    Dim NewNode As New TreeNode
                    ' Placeholders stand in for null fields so the error node can still be built
                    ' from a half-valid row.
                    Dim sn As String = "<invalid surname>"
                    Dim fn As String = "<invalid forename>"
                    Dim dob As String = "<invalid date of birth>"
                    Dim putCHI As String = "<invalid CHInumber>"
                    If Not IsDBNull(ar("Surname")) Then sn = ar("Surname")
                    If Not IsDBNull(ar("Forename")) Then fn = ar("Forename")
                    If Not IsDBNull(ar("DateOfBirth")) Then
                        If IsDate(ar("DateOfBirth")) Then
                            Dim birthDate As Date = ar("DateOfBirth")
                            dob = birthDate.ToString("dd/MM/yyyy")
                        End If
                    End If
                    If Not IsDBNull(ar("CHINumber")) Then putCHI = ar("CHINumber")

                    NewNode.Text = sn & "; " & fn & "; DOB: " & dob & "; CHI: " & putCHI
                    NewNode.Tag = TreeInfo.ToolTipOnly(ex.Message)
                    UnhandledErrors.Nodes.Add(NewNode)
                    ' The row and the patient are both disabled. Disable writes to the shared
                    ' patientListing row, so all of that patient's fittings drop out of the
                    ' grouped tree.
                    ar("Enabled") = False

                    ' Errors are swallowed so that one bad row cannot stop the loop. Progress is
                    ' still reported below.
                    Try
                        ' disable the patientkey so that it doesn't appear in the output document
                        If Not IsDBNull(ar("PatientKey")) Then
                            Dim ip As IUCDpatient = getPatient(ar("PatientKey"))
                            If Not ip Is Nothing Then ip.Disable()
                        End If
                    Catch
                    End Try

                End Try
                progress += ProgressIncriment
                ' progress is a Decimal passed where ReportProgress expects an Integer, so it is
                ' rounded on the way in.
                worker.ReportProgress(progress)

            Next

            'Write Some details to the screen - Summary details

            Console.WriteLine("IUCD patients audited in " & (Now - astart).ToString)
            worker.ReportProgress(100)
            SVToolMain.SetStatusText("IUCD: Audit complete!")
            'Add details to the general feedback...


            'Add Summary Details
            output.AddSummary("IUCD Fitting")
            output.AddSummary("Fittings which have met the payment criteria", Counts.GetCount("FitPass"))
            output.AddSummary("Fittings which did NOT meet the payment criteria", Counts.GetCount("FitFail"), True)

            'Add criteria met
            Dim totalFits As Integer = Counts.GetCount("FitPass") + Counts.GetCount("FitFail")
            output.AddCriteria("IUCD Fitting")
            ' Fails per criterion are total fittings minus passes. For example, 10 fittings with 7
            ' counselling passes give 3 counselling fails.
            output.AddCriteria("Procedure", Counts.GetCount("Procedure"), totalFits - Counts.GetCount("Procedure"))
            output.AddCriteria("Counselling", Counts.GetCount("Counselling"), totalFits - Counts.GetCount("Counselling"))
            output.AddCriteria("Chlamydia Screening", Counts.GetCount("Chlamydia"), totalFits - Counts.GetCount("Chlamydia"))
            output.AddCriteria("Indication", Counts.GetCount("Indication"), totalFits - Counts.GetCount("Indication"))

            'Add details of the payment
            IncomeAvailable = PaymentFit * Counts.GetCount("FitPass")

            output.AddMoney("Total income available for the audit period", IncomeAvailable)
            output.AddMoney("Possible additional unearned income if failing incidents pass", PaymentFit * Counts.GetCount("FitFail"), True)
            ' A period comparison is only useful when the audit is not a full year. The annual
            ' comparison is shown whenever a budget is set.
            If Budget <> 0 And SVToolMain.AuditDuration <> 12 Then
                output.AddPeriodBudget(IncomeAvailable, PeriodBudget)
            End If
            If Budget <> 0 Then
                output.AddAnnualBudget(IncomeAvailable, Budget)
            End If

            ' Add the icon key
            output.AddIcon(SVToolMain.TreeIcon.Tick, "Passed")
            output.AddIcon(SVToolMain.TreeIcon.Cross, "Failed")

        Else
            ' No claims have been found (i.e. no patients fit the criteria for payment)
            worker.ReportProgress(0)
            SVToolMain.SetStatusText("IUCD: Audit skipped - no patients found")
        End If


        ' Remember that we are agreeing that only 12 month audit periods have annual budgets
        If SVToolMain.AuditDuration = 12 Then
            SVToolMain.AddToFinancial(MainDataSet, "IUCD", Counts.GetCount("FitPass"), Budget, IncomeAvailable)
        Else
            SVToolMain.AddToFinancial(MainDataSet, "IUCD", Counts.GetCount("FitPass"), PeriodBudget, IncomeAvailable)
        End If
        ' This is set even when the audit was skipped. ToggleErrors and createNodes do nothing
        ' until it is True.
        AuditState = True
        Return Counts.GetCount("FitPass")
    End Function


#Region "Trigger checking routine"

    ' The RCTable is not nesessarily always the main readcodes table - as different entries in the table can be
    ' ignored according to the rules for particular services

    ' This routine is only here to reduce the amount of repeated code

    Protected Function CheckForEntry(ByVal nodename As TreeNode, ByVal RCtable As DataTable, ByVal subject As String, ByVal RCfilter As String, ByVal SearchDate As Date) As result
        ' Initially fail the procedure so we have to be positive to get a pass
        Dim value As New result


        ' Set the earliest date we are interested in
        Dim MinDate As Date = SearchDate.AddDays(-90)

        Dim checkDate As Date

        ' define the filtered readcode values
        Dim FilteredRC() As DataRow = RCtable.Select(RCfilter, "StartDate DESC")

        ' See if we have a readcode of the required type within the required dates
        If FilteredRC.Length > 0 Then

            For Each r As DataRow In FilteredRC
                checkDate = r("StartDate")
                checkDate = checkDate.Date
                ' we need to see if the readcode is within the time frame we are checking.

                If checkDate >= MinDate And checkDate <= SearchDate Then
                    If Not nodename Is Nothing Then SVToolMain.addNode(nodename, SVToolMain.TreeIcon.Tick, checkDate.ToString("dd/MM/yyyy") & " - " & subject & " recorded", "Read code: " & r("ReadCode"), subject, Color.DarkGreen)
                    value.readcode = r("ReadCode")
                    value.pass = True
                    Exit For
                End If

            Next
        End If

        ' Add a node to the tree if we don't have a match within the correct timeframe
        If Not value.pass Then
            If Not nodename Is Nothing Then SVToolMain.addNode(nodename, SVToolMain.TreeIcon.Cross, subject & " not recorded", "Must be recorded no more than 90 days prior to fitting" & vbCrLf & "(Between " & MinDate.ToString("dd/MM/yyyy") & " and " & SearchDate.ToString("dd/MM/yyyy") & ")", subject, Color.Red)
            value.failReason = "Must be recorded no more than 90 days prior to fitting. (Between " & MinDate.ToString("dd/MM/yyyy") & " and " & SearchDate.ToString("dd/MM/yyyy") & ")"
        End If

        Return value
    End Function
#End Region

#Region "Debug routines"

    ''' <summary>
    ''' Repeats the audit's matching for one patient and records every candidate entry with its
    ''' reason. It changes no counts and no AuditTable values.
    ''' </summary>
    Public Sub DebugPatient(ByVal patientKey As String)
        Dim astart As Date = Now
        Dim rows() As DataRow = AuditTable.Select("PatientKey = '" & patientKey & "'", "StartDate ASC")

        If rows.Length > 0 Then
            For Each ar As DataRow In rows
                '**** WHO IS THE PATIENT ****

                Dim ThisPatient As ServiceDebug.DebugPatient

                Dim TempRCTable As DataTable = MainDataSet.Tables("ReadCodes").Clone

                For Each r As DataRow In MainDataSet.Tables("ReadCodes").Select("patientkey = '" & patientKey & "'")
                    TempRCTable.ImportRow(r)
                Next

                Dim FitDate As Date = CDate(ar("StartDate")).Date

                Dim ReadCode As String = ar("Readcode")

                ThisPatient = IUCDdebug.addPatient(patientKey, FitDate, ReadCode)

                '*********************************************************
                'DEBUGING MODE
                ' Look for the indicator readcodes which match up with the current Audit table readcode.
                ' When we locate a "claim" readcode we need to start checking for additional charges...

                If ReadCodes.GetTriggerFlag(ReadCode) = 1 Then
                    ' Step 1: Select All rows related to this patient.
                    Dim procRows() As DataRow = TempRCTable.Select(ReadCodes.GetWhere("Procedure"), "StartDate DESC")
                    Dim criteria As ServiceDebug.debugCriteria = ThisPatient.newCriteria("Procedure", ReadCodes.GetWhere("Procedure"))
                    Dim matchCode As String = ""
                    For Each fc As DataRow In procRows
                        Dim checkDate As Date = CDate(fc("StartDate")).Date
                        Dim eventText As String = ""
                        ' Rows are newest first. The first same-day code marks the criterion
                        ' passed, and any later same-day codes are listed as duplicates.
                        If checkDate = FitDate Then
                            If Not criteria.passed Then
                                criteria.passed = True
                                eventText = "Match, on same date as service Commenced"
                                matchCode = fc("ReadCode")
                            Else
                                eventText = "Duplicate on same date as service commenced"
                            End If
                        End If

                        criteria.addEvent(fc("ReadCode"), checkDate, "", fc("Source"), eventText)
                    Next

                    ' Check for Counselling documented -- timescales -90d on this
                    DebugEntry(ThisPatient, TempRCTable, "Counselling", ReadCodes.GetWhere("Counselling"), FitDate)

                    ' Check for Indication recorded  -- timescales -90d on this
                    DebugEntry(ThisPatient, TempRCTable, "Indication", ReadCodes.GetWhere("Indication"), FitDate)

                    ' Check for Chlamydia Screening  -- timescales -90d on this
                    DebugEntry(ThisPatient, TempRCTable, "Chlamydia Screening", ReadCodes.GetWhere("Chlamydia"), FitDate)

                End If
            Next
            IUCDdebug.fillTable(patientKey, MainDataSet.Tables("Debug"), False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike CheckForEntry, this does not stop at the first match. Every entry inside the window
    ''' is labelled as passing, and later entries are labelled as after the procedure.
    ''' </summary>
    Private Sub DebugEntry(ByVal p As ServiceDebug.DebugPatient, ByVal RCtable As DataTable, ByVal subject As String, ByVal RCfilter As String, ByVal SearchDate As Date)

        ' Create the debug criteria.
        Dim c As ServiceDebug.debugCriteria = p.newCriteria(subject, RCfilter)

        ' Set the earliest date we are interested in
        Dim MinDate As Date = SearchDate.AddDays(-90)

        Dim checkDate As Date

        ' define the filtered readcode values
        Dim FilteredRC() As DataRow = RCtable.Select(RCfilter, "StartDate DESC")

        ' See if we have a readcode of the required type within the required dates
        If FilteredRC.Length > 0 Then

            For Each r As DataRow In FilteredRC
                Dim eventText As String = ""
                checkDate = r("StartDate")
                checkDate = checkDate.Date
                ' we need to see if the readcode is within the time frame we are checking.

                If checkDate >= MinDate Then
                    If checkDate <= SearchDate Then
                        ' the current read code will have been the one used to pass the current procedure
                        c.passed = True
                        eventText = "Passed on this entry"
                    Else
                        eventText = "After Procedure"
                    End If
                Else
                    ' The cutoff is the same 90 days as CheckForEntry, although the label says 3
                    ' months.
                    eventText = "More than 3 months before Procedure"
                End If
                c.addEvent(r("ReadCode"), checkDate, "", r("Source"), eventText)

            Next
        End If

    End Sub

#End Region

    Private Sub ReportFails(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFails.Click, btnFails.Click
        If HasFails Then
            SVToolMain.ShowFailsReport("EScro SV - IUCD Fails Report", False, MainDataSet, "{Fails.Service} = 'IUCD'")
        Else
            MessageBox.Show("There are no IUCD fails to report on.")
        End If
    End Sub
    Private Sub ReportPayment(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPayment.Click, btnPayment.Click

        Dim frm As New Reports
        Dim report As New hi_IUCDpayment
        frm.Text = "EScro SV - IUCD Payment Report"
        frm.CrystalReportViewer1.ReportSource = report

        report.SetDataSource(AuditTable)

        report.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        report.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        ' The report parameter names must match those defined in hi_IUCDpayment, or the report
        ' cannot bind them.
        report.ParameterFields("PaymentFit").CurrentValues.AddValue(PaymentFit)
        report.ParameterFields("AuditStart").CurrentValues.AddValue(SVToolMain.AuditStart)
        report.ParameterFields("AuditEnd").CurrentValues.AddValue(SVToolMain.AuditEnd)

        frm.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the patient-grouped tree and, if the error menu is checked, adds the non-empty
    ''' error roots.
    ''' </summary>
    Public Sub createNodes()
        ' taking data from the database and creating the results nodes.
        ' This routine is designed to be called at any time and at any point
        ' it also creates the grouping by patient in the results view
        ' which is the preferred default option.

        'Check to see if an audit has been completed
        If AuditState Then

            GroupByPatient()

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
    ''' Patients are sorted by surname, forename and date of birth. Disabled patients and patients
    ''' without fittings are skipped.
    ''' </summary>
    Private Sub GroupByPatient()
        Tab.clearTree()
        Dim NewRoot As New TreeNode("Patient List")

        ' Create a node for each enabled patient with fittings
        ' and place the patient details in the patient node.

        For Each r As DataRow In patientListing.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            ' This lookup always finds a patient, because every listing row is created together
            ' with its IUCDpatient in newPatient.
            Dim pNode As IUCDpatient = getPatient(r("PatientKey"))
            If pNode.hasFittings Then
                Dim patientNode As TreeNode = getPatientNode(pNode.patientKey)
                NewRoot.Nodes.Add(patientNode)
            End If
        Next

        'now add the root node
        NewRoot.Expand()
        Tab.addNode(NewRoot)
    End Sub

    ''' <summary>
    ''' Lists every enabled patient's fit nodes under one root. The root is added only when it has
    ''' nodes.
    ''' </summary>
    Private Sub GroupByType()
        Dim NewRootFitting As New TreeNode("IUCD Fittings")
        Dim NewRootChecks As New TreeNode("IUCD Checks")
        Tab.clearTree()
        Dim NewRootNR As New TreeNode("No procedure recorded")

        For Each r As DataRow In patientListing.Select("Enabled = True", "Surname, Forename, DateOfBirth")
            Dim nlist As Collection(Of TreeNode) = getFitNodes(r("PatientKey"))
            For Each nFit As TreeNode In nlist
                NewRootFitting.Nodes.Add(nFit)
            Next
        Next
        'now add the root node
        If NewRootFitting.Nodes.Count > 0 Then Tab.addNode(NewRootFitting)
    End Sub

    ''' <summary>
    ''' Identity fields are read from the shared patientListing row. CHINumber is held separately
    ''' because the listing has no column for it.
    ''' </summary>
    Protected Class IUCDpatient
        Public CHINumber As String

        Public ReadOnly Property patientKey() As String
            Get
                Return p_datarow("PatientKey")
            End Get
        End Property
        Public ReadOnly Property surname() As String
            Get
                Return p_datarow("Surname")
            End Get
        End Property
        Public ReadOnly Property forename() As String
            Get
                Return p_datarow("Forename")
            End Get
        End Property
        Public ReadOnly Property DateOfBirth() As Date
            Get
                Return p_datarow("DateOfBirth")
            End Get
        End Property

        Public Sub Disable()
            p_datarow("Enabled") = False
        End Sub

        Public pInfo As TreeInfo

        Private p_datarow As DataRow
        Public fittings As New Collection(Of IUCDfit)

        Public Sub addFit(ByVal f As IUCDfit)
            fittings.Add(f)
        End Sub

        Public Function getPatientNode() As TreeNode
            Dim node As New TreeNode
            ' The CHI part is left out of the patient node when empty. getFits always appends it.
            If CHINumber = "" Then
                node.Text = surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy")
            Else
                node.Text = surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & CHINumber
            End If
            node.ForeColor = Color.BlueViolet

            For Each f As IUCDfit In fittings
                ' The fit node text is reset here because getFits overwrites it with patient
                ' details.
                f.node.Text = f.startDate.ToString("dd/MM/yyyy") & " - " & f.nodeText
                f.node.ForeColor = Color.Black
                f.node.Collapse()
                node.Nodes.Add(f.node)

            Next
            Return node
        End Function

        Public Function getFits() As Collection(Of TreeNode)
            Dim nodes As New Collection(Of TreeNode)

            For Each f As IUCDfit In fittings
                f.node.Text = f.startDate.ToString("dd/MM/yyyy") & " - " & surname & ", " & forename & " ; DOB: " & DateOfBirth.ToString("dd/MM/yyyy") & " ; CHI: " & CHINumber
                f.node.ForeColor = Color.BlueViolet
                f.node.Collapse()
                nodes.Add(f.node)
            Next

            Return nodes
        End Function

        Public Function hasFittings() As Boolean
            If fittings.Count > 0 Then Return True
            Return False
        End Function

        Public Sub New(ByVal PatientRow As DataRow)
            p_datarow = PatientRow
        End Sub
    End Class

    Protected Class IUCDfit
        Public node As TreeNode
        Public startDate As Date
        Public pass As Boolean
        Public nodeText As String
    End Class

    ''' <summary>
    ''' This is a value type. Assigning it copies it, and Nothing gives pass False with empty
    ''' fields.
    ''' </summary>
    Protected Structure result
        Public readcode As String
        Public resultDate As Date
        Public pass As Boolean
        Public failReason As String
    End Structure
End Class
