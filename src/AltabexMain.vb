' Customises the shared audit main form for eighteen audited services and wires each service
' object into the base form's set-up, run, report, debug and email-submission steps. The
' constructor labels the month buttons and builds seven services from their audit tables.
' ConfigureAvailableServices registers all eighteen with a checkbox and run menu items, and
' initServices queues query criteria. ExecuteAudit runs the eleven string-keyed services, and
' finishAuditLocal turns every completed service into tabs, report menus and tree output. Two
' families of service object coexist: one exposes ServiceName, AuditComplete() and
' AddReportToMenu, the other uses fixed string keys, AuditCompleted and AddReportMenu. The
' completion and summary steps handle both families, and the string keys passed to
' GetServiceState, InitAudit and removeRunMenuItem must match the serviceName values registered
' here.
Imports TalriVikSVNew
Imports System.Windows.Forms
Imports System.Collections.Generic

Public Class AltabexMain
    Inherits SVToolMain

#Region "Variable Declaration"
    ' Service objects for auditing
    Public AlcoholBI As hi_AlcoholBI_New
    ''' <summary>
    ''' The seven fields from AlcoholBI to KeepWell are built once in the constructor from one audit
    ''' table each. The eleven from AntiCoag onward are built in InitLocal or ResetServices, so they
    ''' stay Nothing until one of those has run.
    ''' </summary>
    Public alcoholUsers As hi_AlcoholUsers
    Public AnticCare As hi_AnticipatoryCare_New
    Public Diabetes As hi_Diabetes_new
    Public dvt As hi_DVT
    Public Pain As hi_ChronicPain
    Public KeepWell As hi_KeepWell
    Public AntiCoag As hi_AntiCoagulation
    Public COPD As hi_COPD
    Public Depression As hi_Depression
    Public DrugMisuse As hi_DrugMisuse
    Public IUCD As hi_IUCD
    Public LearnDis As hi_LearningDisabilities
    Public MinorInjury As hi_MinorInjury
    Public MinorSurgery As hi_MinorSurgery
    Public MultipleSclerosis As hi_MultipleSclerosis
    Public NPTesting As hi_NearPatientTesting
    Public SexualHealth As hi_SexualHealth
#End Region

#Region "Initialistions"
    ''' <summary>
    ''' Labels each month button with the year of that month's most recent full occurrence. A month
    ''' gets the current year only when the current month is later than it, otherwise the previous
    ''' year. For example, when Now.Month is 3, January and February read the current year and March
    ''' to December read the previous one. It then hides the end-of-year report button, shows the
    ''' import debug menu and creates the seven table-backed services.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Now.Month > 1 Then
            Me.btnRunJan.Text = "Run for January " & Now.Year
        Else
            Me.btnRunJan.Text = "Run for January " & (Now.Year - 1)
        End If

        If Now.Month > 2 Then
            Me.btnRunFeb.Text = "Run for February " & Now.Year
        Else
            Me.btnRunFeb.Text = "Run for February " & (Now.Year - 1)
        End If

        If Now.Month > 3 Then
            Me.btnRunMar.Text = "Run for March " & Now.Year
        Else
            Me.btnRunMar.Text = "Run for March " & (Now.Year - 1)
        End If

        If Now.Month > 4 Then
            Me.btnRunApr.Text = "Run for April " & Now.Year
        Else
            Me.btnRunApr.Text = "Run for April " & (Now.Year - 1)
        End If

        If Now.Month > 5 Then
            Me.btnRunMay.Text = "Run for May " & Now.Year
        Else
            Me.btnRunMay.Text = "Run for May " & (Now.Year - 1)
        End If

        If Now.Month > 6 Then
            Me.btnRunJun.Text = "Run for June " & Now.Year
        Else
            Me.btnRunJun.Text = "Run for June " & (Now.Year - 1)
        End If

        If Now.Month > 7 Then
            Me.btnRunJul.Text = "Run for July " & Now.Year
        Else
            Me.btnRunJul.Text = "Run for July " & (Now.Year - 1)
        End If

        If Now.Month > 8 Then
            Me.btnRunAug.Text = "Run for August " & Now.Year
        Else
            Me.btnRunAug.Text = "Run for August " & (Now.Year - 1)
        End If

        If Now.Month > 9 Then
            Me.btnRunSep.Text = "Run for September " & Now.Year
        Else
            Me.btnRunSep.Text = "Run for September " & (Now.Year - 1)
        End If

        If Now.Month > 10 Then
            Me.btnRunOct.Text = "Run for October " & Now.Year
        Else
            Me.btnRunOct.Text = "Run for October " & (Now.Year - 1)
        End If

        If Now.Month > 11 Then
            Me.btnRunNov.Text = "Run for November " & Now.Year
        Else
            Me.btnRunNov.Text = "Run for November " & (Now.Year - 1)
        End If

        ' Now.Month is at most 12, so this test never passes and December is always labelled with
        ' the previous year. In a January run every month button therefore shows the previous
        ' year.
        If Now.Month > 12 Then
            Me.btnRunDec.Text = "Run for December " & Now.Year
        Else
            Me.btnRunDec.Text = "Run for December " & (Now.Year - 1)
        End If
        Me.btnEndOfYearRep.Visible = False

        ImportDebugMenu.Visible = True

        'Initialise the services objects
        Me.AlcoholBI = New hi_AlcoholBI_New(Me.AuditDataSet.AlcoholBIPatients)
        Me.alcoholUsers = New hi_AlcoholUsers(Me.AuditDataSet.AlcoholUsersPatients)
        Me.AnticCare = New hi_AnticipatoryCare_New(Me.AuditDataSet.AnticCare_Patients)
        Me.Diabetes = New hi_Diabetes_new(Me.AuditDataSet.DiabetesPatients)
        Me.dvt = New hi_DVT(Me.AuditDataSet.DVT_Patients)
        Me.Pain = New hi_ChronicPain(Me.AuditDataSet.Chronic_Pain_Patients)
        Me.KeepWell = New hi_KeepWell(Me.AuditDataSet.KWpatients)
        ' The Depression management table is handed over through a call on the class rather than
        ' an instance, so it is in place before InitLocal or ResetServices creates the Depression
        ' object.
        hi_Depression.SetManagementTable(Me.AuditDataSet.DepressionManagement)
        NewsURL = "http://news.example/sv/sv_news.aspx"
    End Sub

    ''' <summary>
    ''' Runs before any audit to fill in the version label, the CHP address list, the report logo
    ''' and availableServices, the list of ServiceControls entries that ties each service name to
    ''' its settings checkbox and run controls.
    ''' </summary>
    Public Overrides Sub ConfigureAvailableServices()
        ' The version is built as major, two-digit minor and four-digit build. For example, major
        ' 3, minor 7 and build 42 give "3.07.0042".
        localVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor.ToString("00") & "." & My.Application.Info.Version.Build.ToString("0000")
        localName = "TalriVik SV Tool Altabex"
        ' Only the first four characters are shown, so "3.07.0042" displays as "3.07". With a
        ' two-digit major, such as 12, the label would read "12.0". The formatted string always
        ' has at least nine characters, so Substring cannot run past its end.
        LabelVersion.Text = "VERSION" & vbCrLf & localVersion.Substring(0, 4)

        'Populate CHPlist
        CHPlist.addCHP("North", "north.submissions@chp.example")
        ' Each entry pairs a CHP name with the address that sendSubmission and SendPeriodSummary
        ' fetch through getEmail. Both senders refuse to send unless the selected CHP is one of
        ' these four names.
        CHPlist.addCHP("Mid", "mid.submissions@chp.example")
        CHPlist.addCHP("South East", "southeast.submissions@chp.example")
        CHPlist.addCHP("Test", "test.submissions@chp.example")

        'Set reporting logo
        PictureBoxTrustLogo.Image = My.Resources.hi_logo

        DefaultToOutlook = True

        'Add services to availableServices
        Dim thisService As ServiceControls = New ServiceControls
        ' For the object-backed services, serviceName and fullName both come from ServiceName. The
        ' key that GetServiceState and removeRunMenuItem use for them is therefore the display
        ' name itself.
        thisService.serviceName = AlcoholBI.ServiceName()
        thisService.fullName = AlcoholBI.ServiceName
        thisService.settingsChkBox = AlcoholBI.SettingsChkBox()
        thisService.runSplitBtnItem = AlcoholBI.RunButton()
        thisService.runMenuItem = AlcoholBI.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = alcoholUsers.ServiceName()
        thisService.fullName = alcoholUsers.ServiceName
        thisService.settingsChkBox = alcoholUsers.SettingsChkBox()
        thisService.runSplitBtnItem = alcoholUsers.RunButton()
        thisService.runMenuItem = alcoholUsers.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = AnticCare.ServiceName()
        thisService.fullName = AnticCare.ServiceName
        thisService.settingsChkBox = AnticCare.SettingsChkBox()
        thisService.runSplitBtnItem = AnticCare.RunButton()
        thisService.runMenuItem = AnticCare.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        ' For the string-keyed services, the form owns the checkbox and both menu items, declared
        ' in the Execute Individual Audits region, and sets the checkbox caption here. The short
        ' serviceName key differs from fullName, and initServices, ExecuteAudit and the run
        ' handlers pass that short key.
        thisService.serviceName = "AntiCoag"
        thisService.fullName = "Anti-Coagulation"
        AntiCoagChkBox.Text = "Anti-Coagulation"
        thisService.settingsChkBox = AntiCoagChkBox
        thisService.runSplitBtnItem = AntiCoagRunBtn
        thisService.runMenuItem = AntiCoagRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = Pain.ServiceName()
        thisService.fullName = Pain.ServiceName
        thisService.settingsChkBox = Pain.SettingsChkBox()
        thisService.runSplitBtnItem = Pain.RunButton()
        thisService.runMenuItem = Pain.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "COPD"
        thisService.fullName = "COPD"
        COPDchkBox.Text = "COPD"
        thisService.settingsChkBox = COPDchkBox
        thisService.runSplitBtnItem = COPDrunBtn
        thisService.runMenuItem = COPDrunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "Depression"
        thisService.fullName = "Depression"
        DepressChkBox.Text = "Depression"
        thisService.settingsChkBox = DepressChkBox
        thisService.runSplitBtnItem = DepressRunBtn
        thisService.runMenuItem = DepressRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = Diabetes.ServiceName()
        thisService.fullName = Diabetes.ServiceName
        thisService.settingsChkBox = Diabetes.SettingsChkBox()
        thisService.runSplitBtnItem = Diabetes.RunButton()
        thisService.runMenuItem = Diabetes.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "DrugMisuse"
        thisService.fullName = "Drug Misuse"
        DrugMisuseChkBox.Text = "Drug Misuse"
        thisService.settingsChkBox = DrugMisuseChkBox
        thisService.runSplitBtnItem = DrugMisuseRunBtn
        thisService.runMenuItem = DrugMisuseRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = dvt.ServiceName()
        thisService.fullName = dvt.ServiceName
        thisService.settingsChkBox = dvt.SettingsChkBox()
        thisService.runSplitBtnItem = dvt.RunButton()
        thisService.runMenuItem = dvt.RunMenu()
        ' DVT is the only service here whose annual flag is explicitly set to False.
        thisService.annual = False
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "IUCD"
        thisService.fullName = "IUCD"
        IUCDChkBox.Text = "IUCD"
        thisService.settingsChkBox = IUCDChkBox
        thisService.runSplitBtnItem = IUCDRunBtn
        thisService.runMenuItem = IUCDRunMenu
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = KeepWell.ServiceName()
        thisService.fullName = KeepWell.ServiceName
        thisService.settingsChkBox = KeepWell.SettingsChkBox()
        thisService.runSplitBtnItem = KeepWell.RunButton()
        thisService.runMenuItem = KeepWell.RunMenu()
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "LearnDis"
        thisService.fullName = "Learning Disabilities"
        LDChkBox.Text = "Learning Disabilities"
        thisService.settingsChkBox = LDChkBox
        thisService.runSplitBtnItem = LDRunBtn
        thisService.runMenuItem = LDRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "MinorInjury"
        thisService.fullName = "Minor Injury"
        MinorInjuryChkBox.Text = "Minor Injury"
        thisService.settingsChkBox = MinorInjuryChkBox
        thisService.runSplitBtnItem = MinorInjuryRunBtn
        thisService.runMenuItem = MinorInjuryRunMenu
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "MinorSurgery"
        thisService.fullName = "Minor Surgery and Subcut Contraception"
        MinorSurgeryChkBox.Text = "Minor Surgery and Subcut Contraception"
        thisService.settingsChkBox = MinorSurgeryChkBox
        thisService.runSplitBtnItem = MinorSurgeryRunBtn
        thisService.runMenuItem = MinorSurgeryRunMenu
        availableServices.Add(thisService)

        thisService = New ServiceControls
        ' The registered key is "MS", which is what GetServiceState, ExecuteAudit,
        ' removeRunMenuItem and the run handler use. initServices files its read codes under
        ' "MultipleSclerosis" instead.
        thisService.serviceName = "MS"
        thisService.fullName = "Multiple Sclerosis"
        MSChkBox.Text = "Multiple Sclerosis"
        thisService.settingsChkBox = MSChkBox
        thisService.runSplitBtnItem = MSRunBtn
        thisService.runMenuItem = MSRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "NPTesting"
        thisService.fullName = "Near-Patient Testing"
        NPTestingChkBox.Text = "Near-Patient Testing"
        thisService.settingsChkBox = NPTestingChkBox
        thisService.runSplitBtnItem = NPTestingRunBtn
        thisService.runMenuItem = NPTestingRunMenu
        thisService.annual = True
        availableServices.Add(thisService)

        thisService = New ServiceControls
        thisService.serviceName = "SexualHealth"
        thisService.fullName = "Sexual Health"
        SexualHealthChkBox.Text = "Sexual Health"
        thisService.settingsChkBox = SexualHealthChkBox
        thisService.runSplitBtnItem = SexualHealthRunBtn
        thisService.runMenuItem = SexualHealthRunMenu
        thisService.annual = True
        availableServices.Add(thisService)
    End Sub
#End Region

#Region "Setup queries"
    ''' <summary>
    ''' Queues query criteria for every service that is enabled and in scope of this run. In scope
    ''' means no single service was chosen (CurrentService is "") or this service is the chosen one.
    ''' InitLocal must come first, because the getters called below belong to the eleven lazily
    ''' built objects. VB's And evaluates both operands, so GetServiceState is still called when
    ''' CurrentService already rules a service out.
    ''' </summary>
    Public Overrides Sub initServices()
        InitLocal()
        ' These two flags record whether Diabetes and AntiCoag were queued, because only those two
        ' services contribute care-value filters to careString at the end.
        Dim diabAdded As Boolean = False
        Dim acAdded As Boolean = False
        'setup queries readcodes required for settings screen and population of service objects
        If ServiceControls.GetServiceState("AntiCoag") And (CurrentService = "AntiCoag" Or CurrentService = "") Then
            acAdded = True
            ' Adds a BNFCode prefix condition to the shared ScriptOr criteria through AppendSqlOr.
            ' Only AntiCoag, Depression, Diabetes and NPTesting add to ScriptOr in this method.
            ScriptOr = AppendSqlOr(ScriptOr, "BNFCode LIKE '0208%'")
            ' AddTrigger takes the service key, a number and the trigger codes. IUCD, MinorInjury
            ' and MinorSurgery pass 2, and every other service here passes 1. Each matching Add
            ' call passes an empty second argument and 0.
            QueryReadcodes.AddTrigger("AntiCoag", 1, AntiCoag.GetTriggers)
            QueryReadcodes.Add("AntiCoag", "", 0, AntiCoag.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("COPD") And (CurrentService = "COPD" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("COPD", 1, COPD.Triggers)
            QueryReadcodes.Add("COPD", "", 0, COPD.CriteraReadCodes)
        End If

        If ServiceControls.GetServiceState("Depression") And (CurrentService = "Depression" Or CurrentService = "") Then
            ScriptOr = AppendSqlOr(ScriptOr, "BNFCode LIKE '0403%'")
            QueryReadcodes.AddTrigger("Depression", 1, Depression.GetTriggers)
            QueryReadcodes.Add("Depression", "", 0, Depression.GetReadCodes)
        End If

        ' Diabetes is the only object-backed service queued here. It is checked through its own
        ' ServiceEnabled and ServiceName rather than a fixed key, and it also switches on
        ' useScreeningEvents.
        If Diabetes.ServiceEnabled() And (CurrentService = Diabetes.ServiceName() Or CurrentService = "") Then
            diabAdded = True
            ScriptOr = AppendSqlOr(ScriptOr, Diabetes.AuditScriptQuery)
            QueryReadcodes.AddTrigger("Diabetes", 1, Diabetes.Triggers)
            QueryReadcodes.Add("Diabetes", "", 0, Diabetes.AuditReadCodes)
            useScreeningEvents = True
        End If

        If ServiceControls.GetServiceState("DrugMisuse") And (CurrentService = "DrugMisuse" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("DrugMisuse", 1, DrugMisuse.GetTriggers)
            QueryReadcodes.Add("DrugMisuse", "", 0, DrugMisuse.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("IUCD") And (CurrentService = "IUCD" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("IUCD", 2, IUCD.GetTriggers)
            QueryReadcodes.Add("IUCD", "", 0, IUCD.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("LearnDis") And (CurrentService = "LearnDis" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("LearnDis", 1, LearnDis.GetTriggers)
            QueryReadcodes.Add("LearnDis", "", 0, LearnDis.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("MinorInjury") And (CurrentService = "MinorInjury" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("MinorInjury", 2, MinorInjury.GetTriggers)
            QueryReadcodes.Add("MinorInjury", "", 0, MinorInjury.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("MinorSurgery") And (CurrentService = "MinorSurgery" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("MinorSurgery", 2, MinorSurgery.GetTriggers)
            QueryReadcodes.Add("MinorSurgery", "", 0, MinorSurgery.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("MS") And (CurrentService = "MS" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("MultipleSclerosis", 1, MultipleSclerosis.GetTriggers)
            QueryReadcodes.Add("MultipleSclerosis", "", 0, MultipleSclerosis.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("NPTesting") And (CurrentService = "NPTesting" Or CurrentService = "") Then
            ' NPTesting contributes eight BNFCode prefixes in one OR group, which is appended to
            ' ScriptOr as a single clause.
            ScriptOr = AppendSqlOr(ScriptOr, "BNFCode LIKE '0105%' OR BNFCode LIKE '080103%' OR BNFCode LIKE '080201%' OR BNFCode LIKE '080202%' OR BNFCode LIKE '080204%' OR BNFCode LIKE '090103%' OR BNFCode LIKE '100103%' OR BNFCode LIKE '130503%'")
            ' The QueryReadcodes key here is "NearPatientTesting", while the registered service
            ' key is "NPTesting".
            QueryReadcodes.AddTrigger("NearPatientTesting", 1, NPTesting.GetTriggers)
            QueryReadcodes.Add("NearPatientTesting", "", 0, NPTesting.GetReadCodes)
        End If

        If ServiceControls.GetServiceState("SexualHealth") And (CurrentService = "SexualHealth" Or CurrentService = "") Then
            QueryReadcodes.AddTrigger("SexualHealth", 1, SexualHealth.GetTriggers)
            QueryReadcodes.Add("SexualHealth", "", 0, SexualHealth.GetReadCodes)
        End If

        ' Picks the care-value list from the two flags. Diabetes alone gives the eight measurement
        ' names, AntiCoag alone gives the two INR and card values, and both give all ten. For
        ' example, a run with only AntiCoag selected sets careString to "IN ('Low INR','Card
        ' given')". If neither was queued, careString keeps whatever value it already held.
        If diabAdded = True And acAdded = False Then
            'Diabetes only
            careString = "IN ('Height','Weight','BMI','Systolic','Diastolic','HbA1c','eGFR','Tot Chol')"

        ElseIf diabAdded = False And acAdded = True Then
            'AC only
            careString = "IN ('Low INR','Card given')"
        ElseIf diabAdded = True And acAdded = True Then
            'Both
            careString = "IN ('Height','Weight','BMI','Systolic','Diastolic','HbA1c','eGFR','Tot Chol','Low INR','Card given')"
        End If
    End Sub

    ''' <summary>
    ''' Creates each string-keyed service only when its field is still Nothing, passing the shared
    ''' RcData, its own AuditDataSet table, the tree image list and the ShowErrors menu item.
    ''' Repeated calls from initServices therefore keep earlier objects and their AuditCompleted
    ''' state, and only ResetServices replaces them. Each table name string must match a table in
    ''' AuditDataSet.
    ''' </summary>
    Public Overridable Sub InitLocal()
        If AntiCoag Is Nothing Then AntiCoag = New hi_AntiCoagulation(RcData, AuditDataSet.Tables("AntiCoagPatients"), treeImageList, ShowErrors)
        If COPD Is Nothing Then COPD = New hi_COPD(RcData, AuditDataSet.Tables("COPDpatients"), treeImageList, ShowErrors)
        If Depression Is Nothing Then Depression = New hi_Depression(RcData, AuditDataSet.Tables("DepressionPatients"), treeImageList, ShowErrors)
        If DrugMisuse Is Nothing Then DrugMisuse = New hi_DrugMisuse(RcData, AuditDataSet.Tables("DrugMisusePatients"), treeImageList, ShowErrors)
        If IUCD Is Nothing Then IUCD = New hi_IUCD(RcData, AuditDataSet.Tables("IUCDPatients"), treeImageList, ShowErrors)
        If LearnDis Is Nothing Then LearnDis = New hi_LearningDisabilities(RcData, AuditDataSet.Tables("LDpatients"), treeImageList, ShowErrors)
        If MinorInjury Is Nothing Then MinorInjury = New hi_MinorInjury(RcData, AuditDataSet.Tables("MinorInjuryPatients"), treeImageList, ShowErrors)
        If MinorSurgery Is Nothing Then MinorSurgery = New hi_MinorSurgery(RcData, AuditDataSet.Tables("MinorSurgeryPatients"), treeImageList, ShowErrors)
        If MultipleSclerosis Is Nothing Then MultipleSclerosis = New hi_MultipleSclerosis(RcData, AuditDataSet.Tables("MSPatients"), treeImageList, ShowErrors)
        If NPTesting Is Nothing Then NPTesting = New hi_NearPatientTesting(RcData, AuditDataSet.Tables("NPTestingPatients"), treeImageList, ShowErrors)
        If SexualHealth Is Nothing Then SexualHealth = New hi_SexualHealth(RcData, AuditDataSet.Tables("SexualHealthPatients"), treeImageList, ShowErrors)
    End Sub
#End Region

#Region "Audit Execution"
    ''' <summary>
    ''' Runs each enabled, in-scope string-keyed service that has not already completed, adding the
    ''' count returned by DoAudit to claimCount. Each service sits in its own Try, so an exception
    ''' only adds that service's display name to AuditFailed and the rest still run. Because the +=
    ''' happens after DoAudit returns, a service that throws adds nothing to claimCount.
    ''' </summary>
    Public Overrides Sub ExecuteAudit()
        Try
            ' The AuditCompleted test skips a service already audited on the same object. For
            ' example, after a full run, a later single-service run of another key does not repeat
            ' AntiCoag.
            If ServiceControls.GetServiceState("AntiCoag") And (CurrentService = "" Or CurrentService = "AntiCoag") And AntiCoag.AuditCompleted = False Then
                claimCount += AntiCoag.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Anti-Coagulation")
        End Try
        Try
            If ServiceControls.GetServiceState("COPD") And (CurrentService = "" Or CurrentService = "COPD") And COPD.AuditCompleted = False Then
                claimCount += COPD.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("COPD")
        End Try
        Try
            If ServiceControls.GetServiceState("Depression") And (CurrentService = "" Or CurrentService = "Depression") And Depression.AuditCompleted = False Then
                claimCount += Depression.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Depression")
        End Try
        Try
            If ServiceControls.GetServiceState("DrugMisuse") And (CurrentService = "" Or CurrentService = "DrugMisuse") And DrugMisuse.AuditCompleted = False Then
                claimCount += DrugMisuse.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Drug Misuse")
        End Try
        Try
            If ServiceControls.GetServiceState("IUCD") And (CurrentService = "" Or CurrentService = "IUCD") And IUCD.AuditCompleted = False Then
                claimCount += IUCD.doAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("IUCD")
        End Try
        Try
            If ServiceControls.GetServiceState("LearnDis") And (CurrentService = "" Or CurrentService = "LearnDis") And LearnDis.AuditCompleted = False Then
                claimCount += LearnDis.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Learning Disabilities")
        End Try
        Try
            If ServiceControls.GetServiceState("MinorInjury") And (CurrentService = "" Or CurrentService = "MinorInjury") And MinorInjury.AuditCompleted = False Then
                claimCount += MinorInjury.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Minor Injury")
        End Try
        Try
            If ServiceControls.GetServiceState("MinorSurgery") And (CurrentService = "" Or CurrentService = "MinorSurgery") And MinorSurgery.AuditCompleted = False Then
                claimCount += MinorSurgery.doAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Minor Surgery")
        End Try
        Try
            If ServiceControls.GetServiceState("MS") And (CurrentService = "" Or CurrentService = "MS") And MultipleSclerosis.AuditCompleted = False Then
                claimCount += MultipleSclerosis.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Multiple Sclerosis")
        End Try
        Try
            If ServiceControls.GetServiceState("NPTesting") And (CurrentService = "" Or CurrentService = "NPTesting") And NPTesting.AuditCompleted = False Then
                claimCount += NPTesting.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Near-patient Testing")
        End Try
        Try
            If ServiceControls.GetServiceState("SexualHealth") And (CurrentService = "" Or CurrentService = "SexualHealth") And SexualHealth.AuditCompleted = False Then
                claimCount += SexualHealth.DoAudit(MainBackgroundWorker)
            End If
        Catch ex As Exception
            AuditFailed.Add("Sexual Health")
        End Try
    End Sub
#End Region

#Region "Audit Completion"
    ''' <summary>
    ''' Walks every service, of both families, that reports completion. Its run menu item is
    ''' removed, and then it either goes into the no-patients list or gets a tab and a report menu
    ''' entry. The no-patients entry and the tree building and rendering happen only for services in
    ''' scope of the current run. The tab and menu are added for any completed service. Returns True
    ''' when at least one completed service had patients.
    ''' </summary>
    Public Overrides Function finishAuditLocal() As Boolean
        Dim hasReports As Boolean = False

        'Print reports for complete services
        If AlcoholBI.AuditComplete() Then
            removeRunMenuItem(AlcoholBI.ServiceName)
            If AlcoholBI.NoPatients = True Then
                ' The name recorded in AuditNoPatients is the display name, which for the
                ' string-keyed services differs from the key passed to removeRunMenuItem just
                ' above, for example "Anti-Coagulation" against "AntiCoag".
                If CurrentService = "" Or CurrentService = AlcoholBI.ServiceName Then AuditNoPatients.Add(AlcoholBI.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(AlcoholBI.getTab)
                AlcoholBI.AddReportToMenu(ReportsMenu)
                ' createNodes must run before renderOutput, so the output is drawn from nodes
                ' built for this run.
                If CurrentService = "" Or CurrentService = AlcoholBI.ServiceName Then
                    AlcoholBI.createNodes()
                    AlcoholBI.renderOutput()
                End If
            End If
        End If

        If alcoholUsers.AuditComplete Then
            removeRunMenuItem(alcoholUsers.ServiceName)
            If alcoholUsers.NoPatients = True Then
                If CurrentService = "" Or CurrentService = alcoholUsers.ServiceName Then AuditNoPatients.Add(alcoholUsers.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(alcoholUsers.getTab)
                alcoholUsers.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = alcoholUsers.ServiceName Then
                    alcoholUsers.createNodes()
                    alcoholUsers.renderOutput()
                End If
            End If
        End If

        If AnticCare.AuditComplete() Then
            removeRunMenuItem(AnticCare.ServiceName)
            If AnticCare.NoPatients = True Then
                If CurrentService = "" Or CurrentService = AnticCare.ServiceName Then AuditNoPatients.Add(AnticCare.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(AnticCare.getTab)
                AnticCare.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = AnticCare.ServiceName Then
                    AnticCare.createNodes()
                    AnticCare.renderOutput()
                End If
            End If
        End If

        ' The string-keyed services report completion through the AuditCompleted property and
        ' register reports through AddReportMenu, unlike the object-backed ones above.
        If AntiCoag.AuditCompleted Then
            removeRunMenuItem("AntiCoag")
            If AntiCoag.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "AntiCoag" Then AuditNoPatients.Add("Anti-Coagulation")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(AntiCoag.getTab)
                AntiCoag.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "AntiCoag" Then
                    AntiCoag.createNodes()
                    AntiCoag.renderOutput()
                End If
            End If
        End If

        If Pain.AuditComplete() Then
            removeRunMenuItem(Pain.ServiceName)
            If Pain.NoPatients = True Then
                If CurrentService = "" Or CurrentService = Pain.ServiceName Then AuditNoPatients.Add(Pain.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(Pain.getTab)
                Pain.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = Pain.ServiceName Then
                    Pain.createNodes()
                    Pain.renderOutput()
                End If
            End If
        End If

        If COPD.AuditCompleted Then
            removeRunMenuItem("COPD")
            If COPD.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "COPD" Then AuditNoPatients.Add("COPD")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(COPD.getTab())
                COPD.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "COPD" Then
                    COPD.createNodes()
                    COPD.renderOutput()
                End If
            End If
        End If

        If Depression.AuditCompleted Then
            removeRunMenuItem("Depression")
            If Depression.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "Depression" Then AuditNoPatients.Add("Depression")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(Depression.getTab)
                Depression.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "Depression" Then
                    Depression.createNodes()
                    Depression.renderOutput()
                End If
            End If
        End If

        If Diabetes.AuditComplete() Then
            removeRunMenuItem(Diabetes.ServiceName())
            If Diabetes.NoPatients = True Then
                If CurrentService = "" Or CurrentService = Diabetes.ServiceName() Then AuditNoPatients.Add(Diabetes.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(Diabetes.getTab)
                Diabetes.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = Diabetes.ServiceName() Then
                    Diabetes.createNodes()
                    Diabetes.renderOutput()
                End If
            End If
        End If

        If DrugMisuse.AuditCompleted Then
            removeRunMenuItem("DrugMisuse")
            If DrugMisuse.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "DrugMisuse" Then AuditNoPatients.Add("Drug Misuse")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(DrugMisuse.getTab)
                DrugMisuse.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "DrugMisuse" Then
                    DrugMisuse.createNodes()
                    DrugMisuse.renderOutput()
                End If
            End If
        End If

        If dvt.AuditComplete() Then
            removeRunMenuItem(dvt.ServiceName)
            If dvt.NoPatients = True Then
                If CurrentService = "" Or CurrentService = dvt.ServiceName Then AuditNoPatients.Add(dvt.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(dvt.getTab)
                dvt.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = dvt.ServiceName Then
                    dvt.createNodes()
                    dvt.renderOutput()
                End If
            End If
        End If

        If IUCD.AuditCompleted Then
            removeRunMenuItem("IUCD")
            If IUCD.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "IUCD" Then AuditNoPatients.Add("IUCD")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(IUCD.getTab)
                IUCD.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "IUCD" Then
                    IUCD.createNodes()
                    IUCD.renderOutput()
                End If
            End If
        End If

        If KeepWell.AuditComplete() Then
            removeRunMenuItem(KeepWell.ServiceName())
            If KeepWell.NoPatients = True Then
                If CurrentService = "" Or CurrentService = KeepWell.ServiceName() Then AuditNoPatients.Add(KeepWell.ServiceName)
            Else
                hasReports = True
                TabControlServices.TabPages.Add(KeepWell.getTab)
                KeepWell.AddReportToMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = KeepWell.ServiceName() Then
                    KeepWell.createNodes()
                    KeepWell.renderOutput()
                End If
            End If
        End If

        If LearnDis.AuditCompleted Then
            removeRunMenuItem("LearnDis")
            If LearnDis.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "LearnDis" Then AuditNoPatients.Add("Learning Disabilities")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(LearnDis.getTab)
                If CurrentService = "" Or CurrentService = "LearnDis" Then
                    LearnDis.createNodes()
                    LearnDis.renderOutput()
                End If
            End If
        End If

        If MinorInjury.AuditCompleted Then
            removeRunMenuItem("MinorInjury")
            If MinorInjury.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "MinorInjury" Then AuditNoPatients.Add("Minor Injury")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(MinorInjury.getTab)
                MinorInjury.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "MinorInjury" Then
                    MinorInjury.createNodes()
                    MinorInjury.renderOutput()
                End If
            End If
        End If

        If MinorSurgery.AuditCompleted Then
            removeRunMenuItem("MinorSurgery")
            If MinorSurgery.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "MinorSurgery" Then AuditNoPatients.Add("Minor Surgery")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(MinorSurgery.getTab)
                MinorSurgery.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "MinorSurgery" Then
                    MinorSurgery.createNodes()
                    MinorSurgery.renderOutput()
                End If
            End If
        End If

        If MultipleSclerosis.AuditCompleted Then
            removeRunMenuItem("MS")
            If MultipleSclerosis.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "MS" Then AuditNoPatients.Add("Multiple Sclerosis")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(MultipleSclerosis.getTab)
                MultipleSclerosis.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "MS" Then
                    MultipleSclerosis.createNodes()
                    MultipleSclerosis.renderOutput()
                End If
            End If
        End If

        If NPTesting.AuditCompleted Then
            removeRunMenuItem("NPTesting")
            If NPTesting.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "NPTesting" Then AuditNoPatients.Add("Near-Patient testing")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(NPTesting.getTab)
                If CurrentService = "" Or CurrentService = "NPTesting" Then
                    NPTesting.createNodes()
                    NPTesting.renderOutput()
                End If
                ' NPTesting registers its report menu after rendering, while the other services
                ' register it before building nodes.
                NPTesting.AddReportMenu(ReportsMenu)
            End If
        End If

        If SexualHealth.AuditCompleted Then
            removeRunMenuItem("SexualHealth")
            If SexualHealth.NoPatients = True Then
                If CurrentService = "" Or CurrentService = "SexualHealth" Then AuditNoPatients.Add("Sexual Health")
            Else
                hasReports = True
                TabControlServices.TabPages.Add(SexualHealth.getTab)
                SexualHealth.AddReportMenu(ReportsMenu)
                If CurrentService = "" Or CurrentService = "SexualHealth" Then
                    SexualHealth.createNodes()
                    SexualHealth.renderOutput()
                End If
            End If
        End If

        'Need to return if there are reports available
        Return hasReports
    End Function
#End Region

#Region "Change Debug Options"
    ''' <summary>
    ''' While a run has started, each string-keyed service is told to show or hide errors. It
    ''' receives False when ShowErrors is currently checked and True when it is not, and the base
    ''' handler is called afterwards. Before a run starts no service object is touched, and the
    ''' object-backed services are never toggled here.
    ''' </summary>
    Public Overrides Sub ShowErrorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If ShowErrors.Checked = True Then
            If runStarted = True Then
                AntiCoag.ToggleErrors(False)
                COPD.ToggleErrors(False)
                Depression.ToggleErrors(False)
                DrugMisuse.ToggleErrors(False)
                IUCD.ToggleErrors(False)
                LearnDis.ToggleErrors(False)
                MinorInjury.ToggleErrors(False)
                MinorSurgery.ToggleErrors(False)
                MultipleSclerosis.ToggleErrors(False)
                NPTesting.ToggleErrors(False)
                SexualHealth.ToggleErrors(False)
            End If
        Else
            If runStarted = True Then
                AntiCoag.ToggleErrors(True)
                COPD.ToggleErrors(True)
                Depression.ToggleErrors(True)
                DrugMisuse.ToggleErrors(True)
                IUCD.ToggleErrors(True)
                LearnDis.ToggleErrors(True)
                MinorInjury.ToggleErrors(True)
                MinorSurgery.ToggleErrors(True)
                MultipleSclerosis.ToggleErrors(True)
                NPTesting.ToggleErrors(True)
                SexualHealth.ToggleErrors(True)
            End If
        End If
        MyBase.ShowErrorsToolStripMenuItem_Click(sender, e)

    End Sub
#End Region

#Region "Execute Individual Audits"
    ''' <summary>
    ''' Controls for the string-keyed services are created with the form, and their checkbox
    ''' captions are set in ConfigureAvailableServices. WithEvents lets the Handles clauses attach,
    ''' so both the split-button item and the menu item of a service reach one handler.
    ''' </summary>
    Dim AntiCoagChkBox As New CheckBox
    Dim WithEvents AntiCoagRunBtn As New ToolStripMenuItem("Run only Anti-Coagulation")
    Dim WithEvents AntiCoagRunMenu As New ToolStripMenuItem("Anti-Coagulation")

    Private Sub AntiCoagRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntiCoagRunBtn.Click, _
        AntiCoagRunMenu.Click
        ' InitAudit receives the same short key registered as serviceName, which is also what
        ' CurrentService is compared with in initServices, ExecuteAudit and finishAuditLocal.
        InitAudit("AntiCoag")
    End Sub

    Dim COPDchkBox As New CheckBox
    Dim WithEvents COPDrunBtn As New ToolStripMenuItem("Run only COPD")
    Dim WithEvents COPDrunMenu As New ToolStripMenuItem("COPD")

    Private Sub COPDrun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COPDrunBtn.Click, _
        COPDrunMenu.Click
        InitAudit("COPD")
    End Sub

    Dim DepressChkBox As New CheckBox
    Dim WithEvents DepressRunBtn As New ToolStripMenuItem("Run only Depression")
    Dim WithEvents DepressRunMenu As New ToolStripMenuItem("Depression")

    Private Sub DepressionRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepressRunBtn.Click, _
        DepressRunMenu.Click
        InitAudit("Depression")
    End Sub

    Dim DrugMisuseChkBox As New CheckBox
    Dim WithEvents DrugMisuseRunBtn As New ToolStripMenuItem("Run only Drug Misuse")
    Dim WithEvents DrugMisuseRunMenu As New ToolStripMenuItem("Drug Misuse")

    Private Sub DrugMisuseRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrugMisuseRunBtn.Click, _
        DrugMisuseRunMenu.Click
        InitAudit("DrugMisuse")
    End Sub


    Dim IUCDChkBox As New CheckBox
    Dim WithEvents IUCDRunBtn As New ToolStripMenuItem("Run only IUCD")
    Dim WithEvents IUCDRunMenu As New ToolStripMenuItem("IUCD")

    Private Sub IUCDRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IUCDRunBtn.Click, _
        IUCDRunMenu.Click
        InitAudit("IUCD")
    End Sub

    Dim LDChkBox As New CheckBox
    Dim WithEvents LDRunBtn As New ToolStripMenuItem("Run only Learning Disabilities")
    Dim WithEvents LDRunMenu As New ToolStripMenuItem("Learning Disabilities")

    Private Sub LearnDisRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LDRunBtn.Click, _
        LDRunMenu.Click
        InitAudit("LearnDis")
    End Sub

    Dim MinorInjuryChkBox As New CheckBox
    Dim WithEvents MinorInjuryRunBtn As New ToolStripMenuItem("Run only Minor Injury")
    Dim WithEvents MinorInjuryRunMenu As New ToolStripMenuItem("Minor Injury")

    Private Sub MinorInjuryRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinorInjuryRunBtn.Click, _
        MinorInjuryRunMenu.Click
        InitAudit("MinorInjury")
    End Sub

    Dim MinorSurgeryChkBox As New CheckBox
    Dim WithEvents MinorSurgeryRunBtn As New ToolStripMenuItem("Run only Minor Surgery")
    Dim WithEvents MinorSurgeryRunMenu As New ToolStripMenuItem("Minor Surgery")

    Private Sub MinorSurgeryRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinorSurgeryRunBtn.Click, _
        MinorSurgeryRunMenu.Click
        InitAudit("MinorSurgery")
    End Sub

    Dim MSChkBox As New CheckBox
    Dim WithEvents MSRunBtn As New ToolStripMenuItem("Run only Multiple Sclerosis")
    Dim WithEvents MSRunMenu As New ToolStripMenuItem("Multiple Sclerosis")

    Private Sub MSRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSRunBtn.Click, _
        MSRunMenu.Click
        ' The MS handler passes "MS", the registered key, not the "MultipleSclerosis" name used
        ' for its read codes.
        InitAudit("MS")
    End Sub

    Dim NPTestingChkBox As New CheckBox
    Dim WithEvents NPTestingRunBtn As New ToolStripMenuItem("Run only Near-Patient Testing")
    Dim WithEvents NPTestingRunMenu As New ToolStripMenuItem("Near-Patient Testing")

    Private Sub NPTestingRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NPTestingRunBtn.Click, _
        NPTestingRunMenu.Click
        InitAudit("NPTesting")
    End Sub

    Dim SexualHealthChkBox As New CheckBox
    Dim WithEvents SexualHealthRunBtn As New ToolStripMenuItem("Run only Sexual Health")
    Dim WithEvents SexualHealthRunMenu As New ToolStripMenuItem("Sexual Health")

    Private Sub SexualHealthRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SexualHealthRunBtn.Click, _
        SexualHealthRunMenu.Click
        InitAudit("SexualHealth")
    End Sub

#End Region

#Region "Debug"

#Region "Run Patient Browser"
    ''' <summary>
    ''' Opens a new, non-modal patient browser on every click, so several can be open at once.
    ''' </summary>
    Public Overrides Sub Test2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim patientBrowser As New DebugPatientBrowser
        patientBrowser.Show()
    End Sub
#End Region

#Region "Debug a patient"
    ''' <summary>
    ''' Dispatches on the display name held in TreeInfo.ServiceName, not on the short key.
    ''' patientInfo must actually be a Patient, or CType throws. AntiCoag, COPD and SexualHealth
    ''' also receive the "Debug" table from RcData. Any other name, including Learning Disabilities
    ''' and all object-backed services, matches no case and nothing happens.
    ''' </summary>
    Public Overrides Sub DebugPatientLocal(ByVal patientInfo As TreeInfo)
        Select Case patientInfo.ServiceName
            Case "Anti-Coagulation"
                AntiCoag.DebugPatient(CType(patientInfo, Patient).PatientKey, RcData.Tables("Debug"))
            Case "COPD"
                COPD.DebugPatient(CType(patientInfo, Patient).PatientKey, RcData.Tables("Debug"))
            Case "Depression"
                Depression.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "Drug Misuse"
                DrugMisuse.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "IUCD"
                IUCD.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "Minor Injury"
                MinorInjury.DebugPatient(CType(patientInfo, Patient).PatientKey)
            ' Two display names lead to MinorSurgery, so nodes labelled either way can be
            ' debugged.
            Case "Minor Surgery / Implanon", "Minor Surgery"
                MinorSurgery.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "Multiple Sclerosis"
                MultipleSclerosis.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "Near-Patient Testing"
                NPTesting.DebugPatient(CType(patientInfo, Patient).PatientKey)
            Case "Sexual Health"
                SexualHealth.DebugPatient(CType(patientInfo, Patient).PatientKey, RcData.Tables("Debug"))
        End Select
    End Sub
#End Region
#End Region

#Region "Force and Print claims"
    ''' <summary>
    ''' Builds the criteria text for a claim node and shows a forced-claim report filled with the
    ''' patient's CHI number, service, practice name and that text.
    ''' </summary>
    Public Overrides Sub forceClaim(ByVal ClaimNode As System.Windows.Forms.TreeNode)
        Dim claimInfo As TreeInfo = Nothing
        If Not ClaimNode.Tag Is Nothing Then
            ' The Tag is accepted by matching the end of its type name against "TreeInfo". A Tag
            ' of any other type leaves claimInfo as Nothing.
            If ClaimNode.Tag.GetType().ToString.EndsWith("TreeInfo") Then
                claimInfo = CType(ClaimNode.Tag, TreeInfo)
            End If
        End If
        'Get list of criteria from claim node
        Dim criteria As String = ""

        'Add criteria for SH which has sub threshold criteria
        If claimInfo.ServiceName = "Sexual Health" Then
            ' Sexual Health lists the text of every child node. The grandchildren whose ImageIndex
            ' is 13 are added under it, one per line with a " - " prefix.
            For Each serviceNode As TreeNode In ClaimNode.Nodes
                ' For example, a child "X" with grandchildren "y" (13) and "z" (5), followed by a
                ' child "W", gives "X", " - y" and "W" on three lines.
                If criteria = "" Then
                    criteria = serviceNode.Text
                Else
                    criteria &= vbCrLf & serviceNode.Text
                End If
                For Each ic As TreeNode In serviceNode.Nodes
                    If ic.ImageIndex = 13 Then
                        criteria &= vbCrLf & " - " & ic.Text
                    End If
                Next
            Next
        Else
            ' For other services only direct children with ImageIndex 13 are listed. For example,
            ' children A (13), B (5) and C (13) give "A", a line break, then "C".
            For Each criterionNode As TreeNode In ClaimNode.Nodes
                If criterionNode.ImageIndex = 13 Then
                    If criteria = "" Then
                        criteria = criterionNode.Text
                    Else
                        criteria &= vbCrLf & criterionNode.Text
                    End If
                End If
            Next
        End If

        ' When no child qualified, the node's own text becomes the criteria, so the report field
        ' is never left empty.
        If criteria = "" Then
            criteria = ClaimNode.Text
        End If

        Dim printForcedClaims As Reports = New Reports
        Dim ReportBlank As hi_ForcedClaim = New hi_ForcedClaim
        printForcedClaims.CrystalReportViewer1.ReportSource = ReportBlank
        ' The CHI number comes from casting claimInfo to Patient, so the node's Tag must be a
        ' Patient as well as a TreeInfo.
        ReportBlank.ParameterFields("CHInumber").CurrentValues.AddValue(CType(claimInfo, Patient).CHINumber)
        ReportBlank.ParameterFields("ServiceName").CurrentValues.AddValue(claimInfo.ServiceName)
        ReportBlank.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        ReportBlank.ParameterFields("Criteria").CurrentValues.AddValue(criteria)
        printForcedClaims.Show()
    End Sub

    ''' <summary>
    ''' Shows the same forced-claim report with all four parameters set to empty strings, giving a
    ''' blank form to fill in by hand.
    ''' </summary>
    Public Overrides Sub menuPrintBlankClaim_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim printForcedClaims As Reports = New Reports
        Dim ReportBlank As hi_ForcedClaim = New hi_ForcedClaim
        printForcedClaims.CrystalReportViewer1.ReportSource = ReportBlank
        ReportBlank.ParameterFields("CHInumber").CurrentValues.AddValue("")
        ReportBlank.ParameterFields("ServiceName").CurrentValues.AddValue("")
        ReportBlank.ParameterFields("PracticeName").CurrentValues.AddValue("")
        ReportBlank.ParameterFields("Criteria").CurrentValues.AddValue("")
        printForcedClaims.Show()
    End Sub
#End Region

#Region "Sends"
    ' Sends submission to CHP
    Public Overrides Sub sendSubmission()
        ' Sends only when CHP is in CHPlist and a mail route is set. The route can be Outlook, the
        ' default mail client, or SMTP with both MailServer and UserEmail filled in. For example,
        ' SMTP with a server but no user email fails the test and shows the settings message
        ' instead. popSubmit runs before the message is assembled.
        Dim subject As String
        Dim body As String
        If CHPlist.IsInList(CHP) And (UseOutlook Or UseDefaultMail Or (UseSMTPmail And MailServer <> "" _
                                And UserEmail <> "")) Then
            popSubmit()
            subject = ""
            body = ""
            Dim basketContent As String = ""
            Dim summaryContent As String = ""
            ' createXML(True) returns the path of the submission file, which is both attached and
            ' quoted in the success message.
            Dim xmlAttch As String = createXML(True)
            ' The end-of-year and monthly bodies carry the same practice, version, server,
            ' database and data pump lines, followed by ServiceSummary. Only the monthly branch
            ' runs the basket audit.
            If YearEndAudit Then
                subject = "TalriVik EOY Submission from " & PracticeName & ", Practice Number: " & PracticeCode
                body = "TalriVik EOY Submission for period " & AuditStart.ToString("dd/MM/yyyy") & " to " & AuditEnd.ToString("dd/MM/yyyy") & vbCrLf & "Practice Name: " & PracticeName & vbCrLf & _
                                "Practice Number: " & PracticeCode & vbCrLf & localName & " " & localVersion & vbCrLf & _
                                "Server Name: " & ServerName & vbCrLf & "Reporting Database: " & ReportsDB & vbCrLf & _
                                "Datapump Version: " & DPVersion & vbCrLf & "Datapump run date: " & DPDate.Date & vbCrLf & ServiceSummary()
            Else
                subject = "TalriVik Monthly Submission from " & PracticeName & ", Practice Number: " & PracticeCode
                body = "TalriVik Monthly Submission for period " & AuditStart.ToString("dd/MM/yyyy") & " to " & AuditEnd.ToString("dd/MM/yyyy") & vbCrLf & "Practice Name: " & PracticeName & vbCrLf & _
                                "Practice Number: " & PracticeCode & vbCrLf & localName & " " & localVersion & vbCrLf & _
                                "Server Name: " & ServerName & vbCrLf & "Reporting Database: " & ReportsDB & vbCrLf & _
                                "Datapump Version: " & DPVersion & vbCrLf & "Datapump run date: " & DPDate.Date & vbCrLf & ServiceSummary()
                basketContent = hi_basket_audit.RunBasketAudit()
            End If
            Dim CHPemail As String = CHPlist.getEmail(CHP)
            If YearEndAudit Then
                ' The end-of-year send passes Nothing where the monthly send passes the basket
                ' audit content.
                If sendEmail(CHPemail, "EOY Submission", body, xmlAttch, Nothing) Then
                    BringToFront()
                    MessageBox.Show("Your EOY submission was successfully sent, a copy of your submission file can be found at " & xmlAttch)
                End If
            Else
                If sendEmail(CHPemail, subject, body, xmlAttch, basketContent) Then
                    BringToFront()
                    MessageBox.Show("Your submission was successfully sent, a copy of your submission file can be found at " & xmlAttch)
                    ' The priority add-ons run only after a successful monthly send and only when
                    ' submissionAudit is set.
                    If submissionAudit Then
                        'Run the yearly addons if the audit has not been run
                        Dim additionalExport As New Addons(True)
                        additionalExport.runPriorityAddons()
                    End If
                Else
                    BringToFront()
                End If
                ' This check sits outside the send-result test, so when monthno is 3 the tool
                ' resets for end of year whether or not the email went.
                If monthno = 3 Then
                    MsgBox("The SV Tool is now going to run for End of Year, please submit EOY in the usual way from the submission tab.")
                    ResetTool(True)
                End If
            End If
        Else
            MessageBox.Show("You must complete email settings and select your CHP before you can make your submission.", "Please complete settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ' Send a period summary
    Public Overrides Sub SendPeriodSummary()
        ' Uses the same CHP and mail-route precondition as sendSubmission. The body omits the
        ' server, database and data pump lines, and sendEmail is given an empty attachment
        ' argument and no basket content.
        If CHPlist.IsInList(CHP) And (UseOutlook Or UseDefaultMail Or (UseSMTPmail And MailServer <> "" _
                                    And UserEmail <> "")) Then
            Dim xmlAttch As String = createXML(True)
            Dim subject As String = "TalriVik Period summary Submission from " & PracticeName & ", Practice Number: " & PracticeCode
            Dim body As String = "TalriVik Period summary for period " & AuditStart.ToString("dd/MM/yyyy") & " to " & AuditEnd.ToString("dd/MM/yyyy") & vbCrLf & "Practice Name: " & PracticeName & vbCrLf & _
                                "Practice Number: " & PracticeCode & vbCrLf & localName & " " & localVersion & _
                                ServiceSummary()
            Dim CHPemail As String = CHPlist.getEmail(CHP)
            If sendEmail(CHPemail, subject, body, "", Nothing) Then
                BringToFront()
                MessageBox.Show("Your period summary was successfully sent.")
            Else
                BringToFront()
            End If
        Else
            MessageBox.Show("You must complete email settings and select your CHP before you can send a period summary.", "Please complete settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ' Summary of the completed services for the submission emails
    Public Function ServiceSummary() As String
        ' Appends one block per completed service, each preceded by two line breaks, in the same
        ' order as availableServices. Object-backed services supply their own Summary text, and
        ' string-keyed ones are formatted here from their counters. With nothing complete the
        ' result is the empty string.
        Dim summary As String = ""
        If AlcoholBI.AuditComplete() Then
            summary &= vbCrLf & vbCrLf & AlcoholBI.Summary
        End If
        ' The alcohol users block is added only when AuditEnd is on or after the fixed date
        ' literal and that audit is complete.
        If AuditEnd >= #4/1/2009# And alcoholUsers.AuditComplete Then
            summary &= vbCrLf & vbCrLf & alcoholUsers.Summary
        End If
        If AnticCare.AuditComplete Then
            summary &= vbCrLf & vbCrLf & AnticCare.Summary
        End If
        If AntiCoag.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Anti-Coagulation" & vbCrLf & vbCrLf & "Number of patients on the register during this financial year: " & AntiCoag.Included & vbCrLf & _
                    "Number of domiciliary visits: " & AntiCoag.DomicillaryVisits
        End If
        If COPD.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "COPD" & vbCrLf & vbCrLf & "Number of COPD Claims: " & COPD.Claims & vbCrLf & _
            "Number of COPD fails: " & COPD.Fails
        End If
        If Depression.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & Depression.Summary
        End If
        If Diabetes.AuditComplete() Then
            summary &= vbCrLf & vbCrLf & Diabetes.Summary
        End If
        If DrugMisuse.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Drug Misuse" & vbCrLf & vbCrLf & "Number of drug misuse claims: " & DrugMisuse.Claims & vbCrLf & _
            "Number of drug misuse fails: " & DrugMisuse.Fails
        End If
        If dvt.AuditComplete Then
            summary &= vbCrLf & vbCrLf & dvt.Summary
        End If
        If IUCD.AuditCompleted Then
            ' In VB, + binds tighter than &, so the two counts are added before being joined to
            ' the text. For example, FitFails 2 and FitClaims 5 print as 7, not "25".
            summary = summary & vbCrLf & vbCrLf & "IUCD" & vbCrLf & vbCrLf & "Number of IUCD Fitted/Re-fitted during this financial year: " & IUCD.FitFails + IUCD.FitClaims & vbCrLf
        End If
        If KeepWell.AuditComplete Then
            summary &= vbCrLf & vbCrLf & KeepWell.Summary
        End If
        If LearnDis.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Learning Disabilities" & vbCrLf & vbCrLf & "Number of patients registered with learning disabilities: " & LearnDis.RegisterSize
        End If
        If MinorInjury.AuditCompleted Then
            ' The reported figure is claims plus fails, so every recorded minor injury is counted
            ' whether it passed or not.
            summary = summary & vbCrLf & vbCrLf & "Minor Injury" & vbCrLf & vbCrLf & "Number of Minor Injuries during this financial year: " & MinorInjury.Claims + MinorInjury.Fails & vbCrLf
        End If
        If MinorSurgery.AuditCompleted Then
            ' Each procedure line sums its pass and fail counts the same way, while unspecified
            ' procedures appear as UnknownFails alone.
            summary = summary & vbCrLf & vbCrLf & "Minor Surgery & Subcut Contraceptive" & vbCrLf & vbCrLf & "Number of Min Surg/Subcut Contraceptive procedures during this financial year: " & MinorSurgery.TotalClaims + MinorSurgery.TotalFails & vbCrLf & "Number of incisions: " & MinorSurgery.IncisionPasses + MinorSurgery.IncisionFails & vbCrLf & "Number of excisions: " & MinorSurgery.ExcisionPasses + MinorSurgery.ExcisionFails & _
            vbCrLf & "Number of injections: " & MinorSurgery.InjectionPasses + MinorSurgery.InjectionFails & vbCrLf & "Number of Subcut Contraception Insertions: " & MinorSurgery.ImplanonInsertionPasses + MinorSurgery.ImplanonInsertionFails & vbCrLf & "Number of Subcut Contraception Removals: " & MinorSurgery.ImplanonRemovalPasses + MinorSurgery.ImplanonRemovalFails & vbCrLf & "Number of incidents where the procedure is not specified: " & MinorSurgery.UnknownFails
        End If
        If MultipleSclerosis.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Multiple Sclerosis" & vbCrLf & vbCrLf & "Number of patients currently on the register: " & MultipleSclerosis.Register & vbCrLf
        End If
        If NPTesting.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Near-Patient Testing" & vbCrLf & vbCrLf & "Number of patients on the register during this financial year: " & NPTesting.Included & vbCrLf
        End If
        If SexualHealth.AuditCompleted Then
            summary = summary & vbCrLf & vbCrLf & "Sexual Health" & vbCrLf & vbCrLf & "Number of sexual health claims: " & SexualHealth.Claims & vbCrLf & _
            "Number of sexual health fails: " & SexualHealth.Fails
        End If
        Return summary
    End Function

    ''' <summary>
    ''' Replaces all eleven string-keyed services with fresh objects, so AuditCompleted and their
    ''' counters start again, and hides the period summary menu item. The seven constructor-built
    ''' services are kept as they are.
    ''' </summary>
    Public Overrides Sub ResetServices()
        Me.AntiCoag = New hi_AntiCoagulation(RcData, AuditDataSet.Tables("AntiCoagPatients"), treeImageList, ShowErrors)
        Me.COPD = New hi_COPD(RcData, AuditDataSet.Tables("COPDpatients"), treeImageList, ShowErrors)
        Me.Depression = New hi_Depression(RcData, AuditDataSet.Tables("DepressionPatients"), treeImageList, ShowErrors)
        Me.DrugMisuse = New hi_DrugMisuse(RcData, AuditDataSet.Tables("DrugMisusePatients"), treeImageList, ShowErrors)
        Me.IUCD = New hi_IUCD(RcData, AuditDataSet.Tables("IUCDPatients"), treeImageList, ShowErrors)
        Me.LearnDis = New hi_LearningDisabilities(RcData, AuditDataSet.Tables("LDpatients"), treeImageList, ShowErrors)
        Me.MinorInjury = New hi_MinorInjury(RcData, AuditDataSet.Tables("MinorInjuryPatients"), treeImageList, ShowErrors)
        Me.MinorSurgery = New hi_MinorSurgery(RcData, AuditDataSet.Tables("MinorSurgeryPatients"), treeImageList, ShowErrors)
        Me.MultipleSclerosis = New hi_MultipleSclerosis(RcData, AuditDataSet.Tables("MSPatients"), treeImageList, ShowErrors)
        Me.NPTesting = New hi_NearPatientTesting(RcData, AuditDataSet.Tables("NPTestingPatients"), treeImageList, ShowErrors)
        Me.SexualHealth = New hi_SexualHealth(RcData, AuditDataSet.Tables("SexualHealthPatients"), treeImageList, ShowErrors)
        ToolStripMenuItemPeriodSummary.Visible = False
    End Sub

#End Region


End Class
