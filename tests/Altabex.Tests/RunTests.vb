''' <summary>
''' The run (InitAudit → initServices → the practice extract loaded on the worker → the audits →
''' finishAuditLocal) and the submission, through AltabexMain on an extract file the test writes.
''' DVT: P1 referred with a Doppler result two days later (claim), P2 with none (fail). COPD: P3
''' with rehab this year (claim), P4 with rehab before it (fail).
''' </summary>
Public Class RunTests
    Implements IDisposable

    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "altabex-run-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Extract As New DataSet("PracticeExtract")

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        AddView("xv_PatientsPlusDeducted", "PatientKey", "CHINumber:M", "Surname", "Forename", "DateOfBirth:D", "SeenByClinicianCode", "RegisteredClinicianCode", "Sex", "IsDeducted:B", "DeductionDate:D", "isprivate:B")
        AddView("xv_ReadCodeEvent", "PatientKey", "EncounterKey", "ReadCode", "StartDate:D", "DateRecorded:D", "ReadCodeMeaningExtension")
        AddView("xv_ScreeningEvent", "PatientKey", "EncounterKey", "ReadCode", "StartDate:D", "DateRecorded:D", "ReadCodeMeaningExtension")
        AddView("xv_CRValuesEvent", "PatientKey", "EncounterKey", "ReadCode", "ValueName", "Value", "StartDate:D", "DateRecorded:D")
        AddView("xv_PrescribedDrug", "PatientKey", "BNFCode", "DrugName", "DateIssued:D")
        AddView("xv_Clinician", "ClinicianCode", "Name")
        Extract.Tables("xv_Clinician").Rows.Add("C1", "Dr A Smith")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Folder, True)
    End Sub

    Private Sub AddView(ByVal name As String, ByVal ParamArray columns() As String)
        Extract.Tables.Add(name)
        EScroSVNew.RCData.AddColumns(Extract.Tables(name), columns)
    End Sub

    Private Sub Patient(ByVal key As String, Optional ByVal isPrivate As Boolean = False)
        Extract.Tables("xv_PatientsPlusDeducted").Rows.Add(key, 1000000000D + CInt(key.Substring(1)), "SURNAME" & key, "FORENAME", #3/12/1950#, "C1", "C1", "F", False, Nothing, isPrivate)
    End Sub

    Private Sub ReadCode(ByVal key As String, ByVal code As String, ByVal day As Date)
        Extract.Tables("xv_ReadCodeEvent").Rows.Add(key, key & code, code, day, day, Nothing)
    End Sub

    ''' <summary>The DVT and COPD patients, dated back from periodEnd (within its financial year).</summary>
    Private Sub DvtAndCopd(ByVal periodEnd As Date)
        For Each key As String In New String() {"P1", "P2", "P3", "P4"}
            Patient(key)
        Next
        ReadCode("P1", "9kg..", periodEnd.AddDays(-20))
        ReadCode("P1", "58581", periodEnd.AddDays(-18))
        ReadCode("P2", "9kg..", periodEnd.AddDays(-15))
        ReadCode("P3", "H37..", periodEnd.AddYears(-5))
        ReadCode("P3", "8FA1.", periodEnd.AddDays(-10))
        ReadCode("P4", "H38..", periodEnd.AddYears(-5))
        ReadCode("P4", "8FA2.", periodEnd.AddYears(-1).AddDays(-10))
    End Sub

    ''' <summary>Writes the extract, points Reporting Database at it and waits for the run started by start.</summary>
    Private Sub Run(ByVal form As AltabexMain, ByVal start As Action)
        SVToolMain.ReportsDB = IO.Path.Combine(Folder, "extract.xml")
        Extract.WriteXml(SVToolMain.ReportsDB, XmlWriteMode.WriteSchema)
        start()
        Dim deadline As Date = Now.AddSeconds(60)
        While form.MainBackgroundWorker.IsBusy And Now < deadline
            Application.DoEvents()
        End While
        Assert.False(form.MainBackgroundWorker.IsBusy, "the run did not finish")
    End Sub

    Private Shared Function TabNames(ByVal form As AltabexMain) As String()
        Return (From page As TabPage In form.TabControlServices.TabPages Select page.Text).ToArray()
    End Function

    ''' <summary>A month button with two services ticked: both tabs, their claims and DVT's export line.</summary>
    <Fact>
    Public Sub MonthRunGivesTheTickedServicesTabsClaimsAndExportLines()
        Dim form As AltabexMain = NewMainForm("DVT", "COPD")
        DvtAndCopd(Today.AddDays(-Today.Day))
        Dim lastMonth As Button = New Button() {form.btnRunJan, form.btnRunFeb, form.btnRunMar, form.btnRunApr, form.btnRunMay, form.btnRunJun, form.btnRunJul, form.btnRunAug, form.btnRunSep, form.btnRunOct, form.btnRunNov, form.btnRunDec}((Today.Month + 10) Mod 12)
        Run(form, AddressOf lastMonth.PerformClick)

        Assert.Equal(Today.AddDays(-Today.Day), SVToolMain.AuditEnd)
        Assert.Equal(New String() {"COPD", "DVT"}, TabNames(form))
        Assert.Equal(2, SVToolMain.claimCount)
        Dim export As DataRow = Assert.Single(form.RcData.Tables("Export").Select())
        Assert.Equal("DVT", export("Service"))
        Assert.Equal("P1", export("PatientKey"))
        Assert.Equal(2, form.RcData.Tables("Fails").Rows.Count)
    End Sub

    ''' <summary>"Run only COPD" with DVT ticked too: COPD alone is audited, DVT stays to run.</summary>
    <Fact>
    Public Sub RunOnlyAuditsThatServiceAlone()
        Dim form As AltabexMain = NewMainForm("DVT", "COPD")
        DvtAndCopd(SVToolMain.AuditEnd)
        Dim runOnly As ToolStripMenuItem = SVToolMain.availableServices.Find(Function(s) s.serviceName = "COPD").runSplitBtnItem
        Run(form, AddressOf runOnly.PerformClick)

        Assert.Equal(New String() {"COPD"}, TabNames(form))
        Assert.Equal(1, SVToolMain.claimCount)
        Assert.False(form.dvt.AuditComplete())
        Assert.False(runOnly.Visible)
    End Sub

    ''' <summary>A service's report from the Reports menu: DVT's payment report with its rows and rates.</summary>
    <Fact>
    Public Sub ReportsMenuOpensTheServicesReportWithItsRows()
        Dim form As AltabexMain = NewMainForm("DVT")
        DvtAndCopd(SVToolMain.AuditEnd)
        Run(form, Sub() form.InitAudit(""))
        Dim dvtReports As ToolStripMenuItem = form.ReportsMenu.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "DVT")
        dvtReports.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Payment").PerformClick()

        Dim shown As Control.ControlCollection = ReportTests.ShownReport()
        Assert.StartsWith("Report: hi_DVT_Payment" & vbCrLf & "PaymentHigher = 240", shown.OfType(Of Label)().Single().Text)
        Dim rows As DataTable = CType(shown.OfType(Of DataGridView)().Single().DataSource, DataTable)
        Assert.Equal(New Object() {"P1", "P2"}, rows.Select("", "PatientKey").Select(Function(r) r("PatientKey")).ToArray())
    End Sub

    ''' <summary>
    ''' The loader: private patients and patients without a trigger code stay out; only the CR
    ''' values careString names and the scripts ScriptOr picks (Anti-Coagulation's) come in.
    ''' </summary>
    <Fact>
    Public Sub LoaderKeepsTriggeredPatientsAndTheirNamedValuesAndScripts()
        Dim form As AltabexMain = NewMainForm("AntiCoag")
        Dim day As Date = SVToolMain.AuditEnd.AddDays(-5)
        Patient("P1")
        Patient("P2", isPrivate:=True)
        Patient("P3")
        ReadCode("P1", "9k2..", day)
        ReadCode("P2", "9k2..", day)
        ReadCode("P3", "66Q7.", day)
        Dim values As DataTable = Extract.Tables("xv_CRValuesEvent")
        values.Rows.Add("P1", "E1", "42QE.", "Low INR", "1.8", day, day)
        values.Rows.Add("P1", "E2", "22A..", "Weight", "80", day, day)
        Dim scripts As DataTable = Extract.Tables("xv_PrescribedDrug")
        scripts.Rows.Add("P1", "0208020V0", "Warfarin 3mg tablets", day)
        scripts.Rows.Add("P1", "0403010B0", "Amitriptyline 10mg tablets", day)
        scripts.Rows.Add("P3", "0208020V0", "Warfarin 1mg tablets", day)
        Run(form, Sub() form.InitAudit(""))

        Dim trigger As DataRow = Assert.Single(form.RcData.Triggers.Select())
        Assert.Equal("P1", trigger("PatientKey"))
        Assert.Equal("Surnamep1", trigger("Surname"))
        Dim value As DataRow = Assert.Single(form.RcData.ReadCodes.Select("Source LIKE 'CR value%'"))
        Assert.Equal("1.8", value("Value"))
        Assert.Equal("Warfarin 3mg tablets", Assert.Single(form.RcData.Scripts.Select())("DrugName"))
    End Sub

    ''' <summary>
    ''' A month run of DVT with the settings the Settings page keeps for the Outlook route (the
    ''' mail is saved as an .eml file in Folder), then test on the form.
    ''' </summary>
    Private Sub AfterAMonthRun(ByVal test As Action(Of AltabexMain))
        KeepingSettings(Sub()
            ' The basket audit reloads the settings (GetRegistry): they are kept as the Settings page keeps them.
            Using key As Microsoft.Win32.RegistryKey = SVToolMain.SettingsKey()
                key.SetValue("PracticeCode", "P99")
                key.SetValue("CHP", "Test")
                key.SetValue("SubmissionDir", Folder)
                key.SetValue("MailRoute", "Outlook")
            End Using
            Dim form As AltabexMain = NewMainForm("DVT")
            DvtAndCopd(SVToolMain.AuditEnd)
            Run(form, Sub() form.InitAudit(""))
            test(form)
        End Sub)
    End Sub

    ''' <summary>Calls send, closing each MessageBox it confirms with once it is up.</summary>
    Private Shared Sub ClosingMessageBoxes(ByVal send As Action)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            send()
        Finally
            closer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Submit after a month run, by the Outlook route: the submission file (practice header, the
    ''' claim) and the saved mail to the CHP with it attached. hi_basket_audit's OleDb connection
    ''' cannot be made under Mono, so the failure is shown and no basket file goes with the mail.
    ''' </summary>
    <Fact>
    Public Sub SubmitWritesTheSubmissionFileAndSavesTheMail()
        AfterAMonthRun(Sub(form)
            ClosingMessageBoxes(AddressOf form.sendSubmission)

            Dim month As String = SVToolMain.AuditEnd.ToString("MMM_yy")
            Dim file As String = IO.Path.Combine(Folder, "Submission_P99_" & month & ".xml")
            Dim submission As Xml.Linq.XElement = Xml.Linq.XElement.Load(file)
            Assert.Equal("P99", submission.@Practice_Number)
            Assert.Equal("P1", Assert.Single(submission.<Claim>).@PatientKey)
            Dim mail As String = IO.File.ReadAllText(Assert.Single(IO.Directory.GetFiles(Folder, "*.eml")))
            Assert.Contains("To: test.submissions@chp.example", mail)
            Assert.Contains("Subject: TalriVik Monthly Submission", mail)
            Assert.Contains("filename=" & IO.Path.GetFileName(file), mail)
            Assert.DoesNotContain("filename=BasketAudit_", mail)
        End Sub)
    End Sub

    ''' <summary>
    ''' File > Send period summary after a Submit: the submission file is written again (the
    ''' Submit's mail has let it go) and the summary mail, with the service summary in its body and
    ''' no attachment, is saved.
    ''' </summary>
    <Fact>
    Public Sub PeriodSummaryAfterASubmitSavesTheSummaryMail()
        AfterAMonthRun(Sub(form)
            ClosingMessageBoxes(Sub()
                                    form.sendSubmission()
                                    form.SendPeriodSummary()
                                End Sub)

            Dim mail As String = IO.Directory.GetFiles(Folder, "*.eml").Select(AddressOf IO.File.ReadAllText).Single(Function(m) m.Contains("Subject: TalriVik Period summary Submission from"))
            Assert.Contains(form.dvt.Summary, mail)
            Assert.DoesNotContain("filename=", mail)
        End Sub)
    End Sub

End Class
