' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the base form of the
' program's main window -- its menus, run buttons, results and submission pages, the run of an
' audit on the background worker and the node actions. The Shared state is in SVToolMain.Shared.vb,
' settings in SVToolMain.Settings.vb, the practice data in SVToolMain.Data.vb and the submission in
' SVToolMain.Submission.vb. The program's form overrides the Overridable hooks.
Namespace EScroSVNew

    Partial Public Class SVToolMain
        Inherits Form

        ''' <summary>The running main form (the services reach its image list, ShowErrors and InitAudit).</summary>
        Friend Shared MainForm As SVToolMain

#Region "Controls the program's form and the services use"
        Public RcData As New RCData
        Public WithEvents MainBackgroundWorker As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
        ''' <summary>One image per TreeIcon index (0-50; 50 is the highest index the services use).</summary>
        Public treeImageList As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
        Public ShowErrors As New ToolStripMenuItem("Show Errors")
        Public ReportsMenu As New ToolStripMenuItem("Reports")
        Public ImportDebugMenu As New ToolStripMenuItem("Debug") With {.Visible = False}
        Public ToolStripMenuItemPeriodSummary As New ToolStripMenuItem("Send period summary") With {.Visible = False}
        Public TabControlServices As New TabControl With {.Dock = DockStyle.Fill}
        Public PanelMain As New Panel With {.Dock = DockStyle.Fill}
        Public PanelRun As New Panel With {.Dock = DockStyle.Fill}
        Public PanelExport As New Panel With {.Dock = DockStyle.Top, .Height = 40}
        Public TabPageExport As New TabPage("Submission")
        Public ExportBindingSource As New BindingSource
        Public PictureBoxBackground As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Public PictureBoxTrustLogo As New PictureBox With {.Dock = DockStyle.Right, .Width = 120, .SizeMode = PictureBoxSizeMode.Zoom}
        Public LabelVersion As New Label With {.Dock = DockStyle.Left, .AutoSize = True}
        Public btnRunJan, btnRunFeb, btnRunMar, btnRunApr, btnRunMay, btnRunJun, btnRunJul, btnRunAug, btnRunSep, btnRunOct, btnRunNov, btnRunDec As New Button
        Public WithEvents btnEndOfYearRep As New Button With {.Text = "Run End of Year"}
#End Region

        Private ReadOnly MonthButtons() As Button = {btnRunJan, btnRunFeb, btnRunMar, btnRunApr, btnRunMay, btnRunJun, btnRunJul, btnRunAug, btnRunSep, btnRunOct, btnRunNov, btnRunDec}
        Private ReadOnly MonthPanel As New FlowLayoutPanel With {.Dock = DockStyle.Left, .Width = 200, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(8)}
        Private ReadOnly MainTabs As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly ResultsPage As New TabPage("Results")
        Private ReadOnly SettingsPage As New TabPage("Settings")
        Private ReadOnly RunMenu As New ToolStripMenuItem("Run")
        Private ReadOnly RunButton As New ToolStripSplitButton("Run all")
        Private ReadOnly StatusLabel As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly Progress As New ToolStripProgressBar
        Private ReadOnly NoticeLabel As New Label With {.Dock = DockStyle.Top, .AutoSize = True, .ForeColor = Color.DarkRed, .Padding = New Padding(4)}
        Private ReadOnly LabelClaims As New Label With {.AutoSize = True, .Location = New Point(8, 12)}

        Public Sub New()
            MainForm = Me
            Text = "SV Tool"
            ClientSize = New Size(802, 653)
            MakeTreeImages()

            Dim file As New ToolStripMenuItem("File")
            file.DropDownItems.Add(ToolStripMenuItemPeriodSummary)
            file.DropDownItems.Add("Print blank claim form", Nothing, AddressOf menuPrintBlankClaim_Click)
            file.DropDownItems.Add(New ToolStripSeparator)
            file.DropDownItems.Add("Exit", Nothing, Sub() Close())
            RunMenu.DropDownItems.Add("Run all", Nothing, Sub() InitAudit(""))
            RunMenu.DropDownItems.Add(New ToolStripSeparator)
            ImportDebugMenu.DropDownItems.Add(ShowErrors)
            ImportDebugMenu.DropDownItems.Add("Patient browser", Nothing, AddressOf Test2ToolStripMenuItem_Click)
            AddHandler ShowErrors.Click, AddressOf ShowErrorsToolStripMenuItem_Click
            AddHandler ToolStripMenuItemPeriodSummary.Click, Sub() SendPeriodSummary()
            AddHandler RunButton.ButtonClick, Sub() InitAudit("")
            Dim menu As New MenuStrip
            menu.Items.AddRange(New ToolStripItem() {file, RunMenu, ReportsMenu, ImportDebugMenu})
            Dim tools As New ToolStrip
            tools.Items.Add(RunButton)
            Dim status As New StatusStrip
            status.Items.AddRange(New ToolStripItem() {StatusLabel, Progress})

            ' Run page: the month buttons in financial-year order, then the end-of-year run.
            For i As Integer = 0 To 11
                Dim b As Button = MonthButtons((i + 3) Mod 12)
                b.Text = "Run for " & MonthName((i + 3) Mod 12 + 1)
                MonthPanel.Controls.Add(b)
                AddHandler b.Click, AddressOf MonthRun
            Next
            MonthPanel.Controls.Add(btnEndOfYearRep)
            For Each b As Control In MonthPanel.Controls
                b.Size = New Size(180, 28)
            Next
            Dim footer As New Panel With {.Dock = DockStyle.Bottom, .Height = 60}
            footer.Controls.AddRange(New Control() {LabelVersion, PictureBoxTrustLogo})
            PanelRun.Controls.AddRange(New Control() {PictureBoxBackground, MonthPanel, footer})
            Dim runPage As New TabPage("Run")
            runPage.Controls.Add(PanelRun)

            ResultsPage.Controls.AddRange(New Control() {TabControlServices, NoticeLabel})
            BuildSettingsPage()

            Dim submit As New Button With {.Text = "Submit", .Location = New Point(300, 6), .AutoSize = True}
            AddHandler submit.Click, Sub() sendSubmission()
            PanelExport.Controls.AddRange(New Control() {LabelClaims, submit})
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = ExportBindingSource}
            TabPageExport.Controls.AddRange(New Control() {grid, PanelExport})

            MainTabs.TabPages.AddRange(New TabPage() {runPage, SettingsPage, ResultsPage, TabPageExport})
            PanelMain.Controls.Add(MainTabs)
            Controls.AddRange(New Control() {PanelMain, tools, menu, status})
            MainMenuStrip = menu
            ShowSubmission()
        End Sub

        ''' <summary>
        ''' After the program's constructor (its services exist then): its configuration, the
        ''' settings, and the settings rows and run items of availableServices.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ConfigureAvailableServices()
            GetRegistry()
            ShowSettings()
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>A coloured mark per icon index, the colour chosen from the TreeIcon names of the index.</summary>
        Private Sub MakeTreeImages()
            Dim names(50) As String
            For Each name As String In [Enum].GetNames(GetType(TreeIcon))
                Dim i As Integer = CInt([Enum].Parse(GetType(TreeIcon), name))
                If i <= 50 Then names(i) &= " " & name.ToLowerInvariant()
            Next
            Dim kinds()() As String = {New String() {"grey", "inactive", "declined", "notselected", "exclusion", "nowork", "no_payment", "useless"},
                                       New String() {"fail", "cross", "error", "reject", "red", "_x", "invalid", "not_working", "missing"},
                                       New String() {"warning", "alert", "partial", "willfail", "additional", "to_do"},
                                       New String() {"pass", "tick", "ok", "valid", "claim", "house"}}
            Dim colours() As Color = {Color.Gray, Color.Red, Color.Orange, Color.Green}
            For i As Integer = 0 To 50
                Dim image As New Bitmap(16, 16)
                Dim colour As Color = Color.FromArgb(60 + (i * 37) Mod 160, 60 + (i * 71) Mod 160, 200)
                Dim these As String = names(i) & ""
                For k As Integer = 0 To kinds.Length - 1
                    If Array.Exists(kinds(k), Function(word) these.Contains(word)) Then
                        colour = colours(k)
                        Exit For
                    End If
                Next
                If i > 0 Then
                    Using g As Graphics = Graphics.FromImage(image), b As New SolidBrush(colour)
                        g.FillEllipse(b, 3, 3, 10, 10)
                    End Using
                End If
                treeImageList.Images.Add(image)
            Next
        End Sub

        ''' <summary>Called by SetStatusText on the UI thread.</summary>
        Private Sub ShowStatusText(ByVal text As String)
            StatusLabel.Text = text
        End Sub

#Region "Run"
        ''' <summary>A month button: the financial year up to the end of that month (year from its caption).</summary>
        Private Sub MonthRun(ByVal sender As Object, ByVal e As EventArgs)
            Dim month As Integer = Array.IndexOf(MonthButtons, sender) + 1
            Dim words() As String = CType(sender, Button).Text.Split(" "c)
            Dim year As Integer
            If Not Integer.TryParse(words(words.Length - 1), year) Then year = If(Now.Month > month, Now.Year, Now.Year - 1)
            SetPeriod(New Date(year, month, 1).AddMonths(1).AddDays(-1), False)
            monthno = month
            submissionAudit = True
            InitAudit("")
        End Sub

        ''' <summary>The end-of-year run: the whole financial year that ended on the last 31 March.</summary>
        Private Sub btnEndOfYearRep_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEndOfYearRep.Click
            SetPeriod(New Date(If(Now.Month > 3, Now.Year, Now.Year - 1), 3, 31), True)
            InitAudit("")
        End Sub

        ''' <summary>
        ''' The audit period: from the start of the financial year (1 April) to periodEnd. A run for
        ''' another period than the last one starts afresh (ResetTool).
        ''' </summary>
        Friend Sub SetPeriod(ByVal periodEnd As Date, ByVal yearEnd As Boolean)
            If runStarted And (periodEnd <> AuditEnd Or yearEnd <> YearEndAudit) Then ResetTool(False)
            startOfYear = New Date(If(periodEnd.Month > 3, periodEnd.Year, periodEnd.Year - 1), 4, 1)
            endOfYear = startOfYear.AddYears(1).AddDays(-1)
            AuditStart = startOfYear
            AuditEnd = periodEnd
            AuditDuration = (periodEnd.Year - startOfYear.Year) * 12 + periodEnd.Month - startOfYear.Month + 1
            YearEndAudit = yearEnd
            monthno = 0
            submissionAudit = False
        End Sub

        ''' <summary>
        ''' Runs the ticked services ("" = all, else that service key) for the current period (the
        ''' year to date when none was chosen): the program's queries (initServices), then those of
        ''' the queued library services, then the load and the audits on the background worker.
        ''' </summary>
        Public Sub InitAudit(ByVal service As String)
            If MainBackgroundWorker.IsBusy Then Return
            If AuditEnd = Nothing Then SetPeriod(Today, False)
            CurrentService = service
            runStarted = True
            QueryReadcodes.Clear()
            ScriptOr = ""
            AuditFailed.Clear()
            AuditNoPatients.Clear()
            queryErrorTables.Clear()
            initServices()
            Dim queued As New List(Of EnhancedService)
            For Each s As EnhancedService In EnhancedService.Services
                If s.ServiceEnabled() And (service = "" Or service = s.ServiceName) And Not s.AuditComplete() Then
                    queued.Add(s)
                    ' The program's initServices registers Diabetes itself: not a second time.
                    If QueryReadcodes.GetReadCodes(s.ServiceName).Length = 0 Then
                        QueryReadcodes.AddTrigger(s.ServiceName, 1, s.Triggers)
                        QueryReadcodes.Add(s.ServiceName, "", 0, s.AuditReadCodes)
                        If s.AuditScriptQuery <> "" Then ScriptOr = AppendSqlOr(ScriptOr, s.AuditScriptQuery)
                        If s.UseScreening Then useScreeningEvents = True
                    End If
                End If
            Next
            ' The services write the export lines on the worker: the grid lets go of them meanwhile.
            ExportBindingSource.DataSource = Nothing
            SetRunning(True)
            MainBackgroundWorker.RunWorkerAsync(queued)
        End Sub

        Private Sub SetRunning(ByVal running As Boolean)
            MonthPanel.Enabled = Not running
            RunMenu.Enabled = Not running
            RunButton.Enabled = Not running
            Progress.Value = 0
        End Sub

        Private Sub MainBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MainBackgroundWorker.DoWork
            LoadPracticeData()
            EnhancedService._MainDataSet = RcData
            EnhancedService._MainWorker = MainBackgroundWorker
            For Each s As EnhancedService In CType(e.Argument, List(Of EnhancedService))
                Try
                    s.RunAudit()
                Catch ex As Exception
                    AuditFailed.Add(s.ServiceName)
                End Try
            Next
            ExecuteAudit()
        End Sub

        Private Sub MainBackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles MainBackgroundWorker.ProgressChanged
            Progress.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage))
        End Sub

        ''' <summary>Tabs and report menus of the completed services, the notices, the submission page.</summary>
        Private Sub MainBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MainBackgroundWorker.RunWorkerCompleted
            If e.Error IsNot Nothing Then queryErrorTables.Add(e.Error.Message)
            TabControlServices.TabPages.Clear()
            Dim hasReports As Boolean = finishAuditLocal()
            ToolStripMenuItemPeriodSummary.Visible = hasReports
            Dim notes As New List(Of String)
            If AuditFailed.Count > 0 Then notes.Add("These audits could not be completed: " & String.Join(", ", AuditFailed))
            If AuditNoPatients.Count > 0 Then notes.Add("No patients were found for: " & String.Join(", ", AuditNoPatients))
            If queryErrorTables.Count > 0 Then notes.Add("The practice data could not all be read: " & String.Join("; ", queryErrorTables))
            NoticeLabel.Text = String.Join(vbCrLf, notes)
            SetRunning(False)
            ShowSubmission()
            SetStatusText("Audit complete for " & AuditStart.ToString("dd/MM/yyyy") & " to " & AuditEnd.ToString("dd/MM/yyyy"))
            MainTabs.SelectedTab = ResultsPage
        End Sub

        ''' <summary>Hides a completed service's run items until the tool is reset.</summary>
        Public Sub removeRunMenuItem(ByVal serviceKey As String)
            For Each s As ServiceControls In availableServices.FindAll(Function(c) c.serviceName = serviceKey)
                s.runSplitBtnItem.Visible = False
                s.runMenuItem.Visible = False
            Next
        End Sub
#End Region

#Region "Hooks the program's form overrides"
        Public Overridable Sub ConfigureAvailableServices()
        End Sub

        Public Overridable Sub initServices()
        End Sub

        Public Overridable Sub ExecuteAudit()
        End Sub

        Public Overridable Function finishAuditLocal() As Boolean
            Return False
        End Function

        Public Overridable Sub ResetServices()
        End Sub

        Public Overridable Sub DebugPatientLocal(ByVal patientInfo As TreeInfo)
        End Sub

        Public Overridable Sub forceClaim(ByVal ClaimNode As TreeNode)
        End Sub

        Public Overridable Sub Test2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        End Sub

        Public Overridable Sub menuPrintBlankClaim_Click(ByVal sender As Object, ByVal e As EventArgs)
        End Sub

        Public Overridable Sub sendSubmission()
        End Sub

        Public Overridable Sub SendPeriodSummary()
        End Sub

        ''' <summary>Flips Show Errors and rebuilds the completed library services' trees.</summary>
        Public Overridable Sub ShowErrorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            ShowErrors.Checked = Not ShowErrors.Checked
            For Each s As EnhancedService In EnhancedService.Services
                If s.AuditComplete() Then s.createNodes()
            Next
        End Sub
#End Region

        ''' <summary>
        ''' Debug on a tree node: a library service of that name debugs the patient itself, the
        ''' program's form the others; then the Debug table is shown.
        ''' </summary>
        Friend Shared Sub DebugTreeNode(ByVal info As TreeInfo)
            MainForm.RcData.Tables("Debug").Clear()
            Dim service As EnhancedService = EnhancedService.Services.Find(Function(s) s.ServiceName = info.ServiceName)
            If service IsNot Nothing Then
                service.DebugPatient(info.PatientKey)
            Else
                MainForm.DebugPatientLocal(info)
            End If
            Dim browser As New DebugPatientBrowser("Debug")
            browser.Show()
        End Sub

        ''' <summary>
        ''' A fails report: the Fails rows the selection formula ({Fails.Service} = 'X') picks.
        ''' flag is True at every call; what it chose is not known and it changes nothing here.
        ''' </summary>
        Public Shared Sub ShowFailsReport(ByVal title As String, ByVal flag As Boolean, ByVal ds As DataSet, ByVal selectionFormula As String)
            Dim fails As DataTable = ds.Tables("Fails")
            Dim selected As DataTable = fails.Clone()
            For Each row As DataRow In fails.Select(System.Text.RegularExpressions.Regex.Replace(selectionFormula, "\{\w+\.(\w+)\}", "$1"), "Surname, Forename")
                selected.ImportRow(row)
            Next
            Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            report.SetDataSource(selected)
            Dim form As New Reports(title, report)
            form.Show()
        End Sub

    End Class

End Namespace
