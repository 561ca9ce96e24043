' Stand-in for the framework library EScroSVNew (the maker's, not to be had): EnhancedService, the
' base of the library-style services (Alcohol BI, Alcohol Users, Anticipatory Care, Chronic Pain,
' Diabetes, DVT, ...). It owns a service's run controls, results tab, read codes and counters, and
' runs the audit: one AuditPatient call per trigger event of the service's audit table, then
' CompleteAudit. Worked out from the services that inherit it and from the hand-built services,
' which carry their own copy of the same loop.
Namespace EScroSVNew

    Public MustInherit Class EnhancedService

#Region "Shared state"
        ''' <summary>Every service constructed, so the main form can queue, run, debug and reset them.</summary>
        Friend Shared ReadOnly Services As New List(Of EnhancedService)
        ''' <summary>The practice data of the run (set by the main form before RunAudit).</summary>
        Protected Friend Shared _MainDataSet As RCData
        ''' <summary>The worker the audits run on (progress).</summary>
        Protected Friend Shared _MainWorker As System.ComponentModel.BackgroundWorker
#End Region

#Region "What the services use"
        Protected _AuditTable As DataTable
        Protected _TriggerErrors As New TreeNode("Trigger Errors")
        ''' <summary>The service needs the screening events loaded.</summary>
        Protected _UseScreening As Boolean = False
        ''' <summary>The default FillPatients keeps deducted patients (left out otherwise).</summary>
        Protected _IncludeDeductedPatients As Boolean = False
        ''' <summary>Set by AddFail: the fails report has lines of this service.</summary>
        Protected _HasFails As Boolean = False
        ''' <summary>The service's counters (services point it at their own; may stay Nothing).</summary>
        Protected counts As CountsClass
        Protected nodes As New ServiceNodes
        Protected output As New outputDisplay
        Protected readcodes As New readCodeList
        Protected e_PatientDebug As ServiceDebug
        Protected Scripts As New ScriptList
        Protected CareValues As New CareValueList
        Protected WithEvents BtnFails As New Button
        Protected WithEvents menuFails As New ToolStripMenuItem("Fails")
#End Region

        Private ReadOnly c_ServiceName As String
        ''' <summary>Only trigger events from AuditStart on are audited (item-of-service: DVT).</summary>
        Private ReadOnly c_PeriodOnly As Boolean
        Private ReadOnly tab As ServiceTab
        Private ReadOnly settingsBox As New CheckBox
        Private WithEvents runButtonItem As ToolStripMenuItem
        Private WithEvents runMenuItem As ToolStripMenuItem
        Private ReadOnly reportMenu As ToolStripMenuItem
        Private unhandledErrors As New TreeNode("Unhandled Errors")
        Private claims As Integer
        Private c_AuditComplete As Boolean = False
        Private c_NoPatients As Boolean = False

        ''' <summary>
        ''' auditTable is the service's typed AuditData table; flag True audits only the events of
        ''' the audit period. Calls nothing overridable: the services' field initialisers run after.
        ''' </summary>
        Public Sub New(ByVal auditTable As DataTable, ByVal name As String, ByVal flag As Boolean)
            _AuditTable = auditTable
            c_ServiceName = name
            c_PeriodOnly = flag
            e_PatientDebug = New ServiceDebug(name)
            tab = New ServiceTab(name, SVToolMain.MainForm.treeImageList)
            settingsBox.Text = name
            settingsBox.AutoSize = True
            runButtonItem = New ToolStripMenuItem("Run only " & name)
            runMenuItem = New ToolStripMenuItem(name)
            reportMenu = New ToolStripMenuItem(name)
            BtnFails.Text = "Fails"
            Services.Add(Me)
        End Sub

#Region "Template"
        ''' <summary>Audits one trigger event (row of the audit table); the return value is not used.</summary>
        Protected MustOverride Function AuditPatient(ByVal pInfo As TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        ''' <summary>Writes the summary, money lines and financial line after all patients.</summary>
        Protected MustOverride Sub CompleteAudit()
        ''' <summary>Adds the service's groups of patient nodes to the tree.</summary>
        Protected MustOverride Sub LocalNodes()
        Public MustOverride ReadOnly Property Summary() As String
        Public MustOverride ReadOnly Property SummaryData() As String

        ''' <summary>Writes what the service collected for the patient into the Debug table.</summary>
        Public Overridable Sub DebugPatient(ByVal patientKey As String)
            e_PatientDebug.fillTable(patientKey, _MainDataSet.Tables("Debug"))
        End Sub

        ''' <summary>One audit row per trigger event of the service in the practice data.</summary>
        Protected Overridable Sub FillPatients()
            SVToolMain.FillPatients(_AuditTable, readcodes.GetTriggerWhere(), _MainDataSet, _MainWorker, c_PeriodOnly, _TriggerErrors, "", _IncludeDeductedPatients)
        End Sub

        ''' <summary>Forgets the run, so that the service can run again.</summary>
        Public Overridable Sub ResetService()
            ResetRunState()
            _AuditTable.Clear()
            c_AuditComplete = False
            c_NoPatients = False
            tab.clearTree()
        End Sub
#End Region

#Region "The audit"
        ''' <summary>
        ''' Runs the audit on the worker thread: fills the audit table, audits every row (a row
        ''' whose audit throws is disabled and listed under the unhandled errors), completes the
        ''' audit and adds the service's claims to the run's claim count.
        ''' </summary>
        Friend Sub RunAudit()
            ResetRunState()
            SVToolMain.SetStatusText(ServiceName & ": Starting Audit")
            FillPatients()
            c_NoPatients = (_AuditTable.Rows.Count = 0)
            If Not c_NoPatients Then
                Dim done As Integer = 0
                For Each row As DataRow In _AuditTable.Rows
                    Try
                        Dim pInfo As New TreeInfo(row, ServiceName)
                        SVToolMain.SetStatusText(ServiceName & ": Auditing " & CStr(row("Surname")) & ", " & CStr(row("Forename")))
                        AuditPatient(pInfo, CDate(row("StartDate")), CStr(row("Readcode")), row)
                    Catch ex As Exception
                        Dim unhandled As New TreeNode(Field(row, "Surname", "<invalid surname>") & "; " & Field(row, "Forename", "<invalid forename>") & "; DOB: " & Field(row, "DateOfBirth", "<invalid date of birth>") & "; CHI: " & Field(row, "CHINumber", "<invalid CHInumber>"))
                        unhandled.Tag = TreeInfo.ToolTipOnly(ex.Message, "")
                        unhandledErrors.Nodes.Add(unhandled)
                        row("Enabled") = False
                    End Try
                    done += 1
                    _MainWorker.ReportProgress(CInt(100 * done / _AuditTable.Rows.Count))
                Next
                CompleteAudit()
            End If
            c_AuditComplete = True
            SVToolMain.claimCount += claims
            SVToolMain.SetStatusText(ServiceName & ": Audit complete!")
        End Sub

        Private Sub ResetRunState()
            If counts IsNot Nothing Then counts.Reset()
            nodes = New ServiceNodes
            output = New outputDisplay
            _TriggerErrors = New TreeNode("Trigger Errors")
            unhandledErrors = New TreeNode("Unhandled Errors")
            _HasFails = False
            claims = 0
        End Sub

        ''' <summary>A column as text (dates dd/MM/yyyy), invalid when it is empty.</summary>
        Private Shared Function Field(ByVal row As DataRow, ByVal column As String, ByVal invalid As String) As String
            If IsDBNull(row(column)) Then Return invalid
            If TypeOf row(column) Is Date Then Return CDate(row(column)).ToString("dd/MM/yyyy")
            Return CStr(row(column))
        End Function
#End Region

#Region "Helpers for the services"
        ''' <summary>A claim: counted for the run and written to the export (submission) lines.</summary>
        Protected Sub AddClaim(ByVal row As DataRow, ByVal claimDate As Date, ByVal claimGroup As String, ByVal payment1 As Decimal, Optional ByVal payment2 As Decimal = 0, Optional ByVal payment3 As Decimal = 0)
            claims += 1
            SVToolMain.AddToExport(_MainDataSet, row, ServiceName, claimGroup, claimDate, payment1, payment2, payment3)
        End Sub

        Protected Sub AddFail(ByVal criteria As String, ByVal failReason As String, ByVal row As DataRow)
            _HasFails = True
            SVToolMain.addToFails(_MainDataSet, ServiceName, criteria, failReason, row)
        End Sub

        Protected Sub AddReportButtons(ByVal ParamArray buttons() As Button)
            tab.AddReportButtons(buttons)
        End Sub

        ''' <summary>Items of the service's entry in the Reports menu.</summary>
        Protected Sub AddReportMenuItems(ByVal ParamArray items() As ToolStripMenuItem)
            reportMenu.DropDownItems.AddRange(items)
        End Sub

        ''' <summary>Grouping radio buttons above the tree; checking one rebuilds the tree.</summary>
        Protected Sub AddGroupButtons(ByVal ParamArray buttons() As RadioButton)
            tab.AddGroupButtons(buttons)
            For Each b As RadioButton In buttons
                AddHandler b.CheckedChanged, AddressOf GroupChanged
            Next
        End Sub

        Private Sub GroupChanged(ByVal sender As Object, ByVal e As EventArgs)
            If CType(sender, RadioButton).Checked Then createNodes()
        End Sub

        Protected Sub AddTreeNode(ByVal node As TreeNode)
            tab.addNode(node)
        End Sub

        ''' <summary>The patient's events (ReadCodes rows), as a table of their own.</summary>
        Protected Function GetPatientsReadcodes(ByVal patientKey As String) As RCData.ReadcodesDataTable
            Return CType(PatientRows(_MainDataSet.ReadCodes, patientKey), RCData.ReadcodesDataTable)
        End Function

        ''' <summary>The patient's prescriptions (Scripts rows), as a table of their own.</summary>
        Protected Function GetPatientsScripts(ByVal patientKey As String) As DataTable
            Return PatientRows(_MainDataSet.Scripts, patientKey)
        End Function

        Private Shared Function PatientRows(ByVal source As DataTable, ByVal patientKey As String) As DataTable
            Dim table As DataTable = source.Clone()
            For Each r As DataRow In source.Select("PatientKey = '" & Replace(patientKey, "'", "''") & "'")
                table.ImportRow(r)
            Next
            Return table
        End Function

        ''' <summary>
        ''' Passes when the latest event matching where, up to toDate, is dated from fromDate on.
        ''' Adds a pass node under parent, or a fail node when showFail; ResultDate / ReadCode are
        ''' those of that latest event (also when it is too old).
        ''' </summary>
        Protected Function DoDateAudit(ByVal subject As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal parent As TreeNode, ByVal rcTable As DataTable, ByVal where As String, ByVal includeDesc As Boolean, ByVal showFail As Boolean) As AuditResult
            Return Audit(subject, fromDate, toDate, parent, rcTable, where, includeDesc, showFail, "Must be recorded between " & fromDate.ToString("dd/MM/yyyy") & " and " & toDate.ToString("dd/MM/yyyy") & ".")
        End Function

        ''' <summary>Passes when an event matching where was ever recorded; parent may be Nothing.</summary>
        Protected Function DoExistsAudit(ByVal subject As String, ByVal parent As TreeNode, ByVal rcTable As DataTable, ByVal where As String, ByVal includeDesc As Boolean) As AuditResult
            Return Audit(subject, Date.MinValue, Date.MaxValue, parent, rcTable, where, includeDesc, True, "Must be recorded.")
        End Function

        ''' <summary>DoDateAudit's check as a debug criterion: each event with its part in the result.</summary>
        Protected Function DebugDate(ByVal subject As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal p As ServiceDebug.DebugPatient, ByVal rcTable As DataTable, ByVal where As String) As AuditResult
            Return DebugAudit(subject, fromDate, toDate, p, rcTable, where, ", must be recorded between " & fromDate.ToString("dd/MM/yyyy") & " and " & toDate.ToString("dd/MM/yyyy"))
        End Function

        Protected Function DebugExists(ByVal subject As String, ByVal p As ServiceDebug.DebugPatient, ByVal rcTable As DataTable, ByVal where As String) As AuditResult
            Return DebugAudit(subject, Date.MinValue, Date.MaxValue, p, rcTable, where, "")
        End Function

        Private Function Audit(ByVal subject As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal parent As TreeNode, ByVal rcTable As DataTable, ByVal where As String, ByVal includeDesc As Boolean, ByVal showFail As Boolean, ByVal rule As String) As AuditResult
            Dim ret As New AuditResult
            For Each r As DataRow In rcTable.Select(where, "StartDate DESC")
                If CDate(r("StartDate")).Date <= toDate Then
                    SetResult(ret, r)
                    ret.pass = ret.ResultDate >= fromDate.Date
                    Exit For
                End If
            Next
            Dim desc As String = ""
            If includeDesc And ret.ReadCode <> "" Then
                desc = readcodes.GetDescription(ret.ReadCode)
                If desc = "" Then desc = ret.ReadCode
            End If
            If ret.pass Then
                If parent IsNot Nothing Then ret.ResultNode = SVToolMain.addNode(parent, SVToolMain.TreeIcon.pass, ret.ResultDateString & " - " & subject & If(desc = "", "", " : " & desc), "Read code: " & ret.ReadCode, subject, Color.DarkGreen)
            Else
                ret.FailReason = rule & If(ret.ReadCode = "", " No result was recorded ever.", " The last result was recorded on " & ret.ResultDateString & ".")
                Dim last As String = If(ret.ReadCode = "", "No entry recorded ever", "Last " & subject & If(desc = "", "", ": " & desc) & " recorded on " & ret.ResultDateString & vbNewLine & "Read code: " & ret.ReadCode)
                If parent IsNot Nothing And showFail Then ret.ResultNode = SVToolMain.addNode(parent, SVToolMain.TreeIcon.fail, subject & " not recorded", last & vbNewLine & vbNewLine & rule, subject, Color.Red)
            End If
            Return ret
        End Function

        Private Function DebugAudit(ByVal subject As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal p As ServiceDebug.DebugPatient, ByVal rcTable As DataTable, ByVal where As String, ByVal rule As String) As AuditResult
            Dim ret As New AuditResult
            Dim criteria As ServiceDebug.debugCriteria = p.newCriteria(subject, where)
            For Each r As DataRow In rcTable.Select(where, "StartDate DESC")
                Dim comment As String = ""
                If CDate(r("StartDate")).Date > toDate Then
                    comment = "Omitted: recorded after " & toDate.ToString("dd/MM/yyyy")
                ElseIf ret.ReadCode = "" Then
                    SetResult(ret, r)
                    ret.pass = ret.ResultDate >= fromDate.Date
                    comment = If(ret.pass, "Passed", "Failed") & ": most recent result" & rule
                End If
                criteria.addEvent(CStr(r("ReadCode")), CDate(r("StartDate")), RCData.Text(r, "Value"), RCData.Text(r, "Source"), comment)
            Next
            criteria.passed = ret.pass
            Return ret
        End Function

        Private Shared Sub SetResult(ByVal ret As AuditResult, ByVal r As DataRow)
            ret.ResultDate = CDate(r("StartDate")).Date
            ret.ReadCode = CStr(r("ReadCode"))
            ret.value = RCData.Text(r, "Value")
        End Sub

        ''' <summary>The first whole number in text (e.g. "Score: 5" gives 5), -1 when there is none.</summary>
        Protected Function GetIntegerValue(ByVal text As String) As Integer
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(text, ""), "[0-9]+")
            Dim value As Integer
            If m.Success AndAlso Integer.TryParse(m.Value, value) Then Return value
            Return -1
        End Function

        ''' <summary>The first run of digits and points in text (e.g. "Hb 13.5 g" gives 13.5), -1 when it is no number.</summary>
        Protected Function GetDecimalValue(ByVal text As String) As Decimal
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(text, ""), "[0-9.]+")
            Dim value As Decimal
            If m.Success AndAlso Decimal.TryParse(m.Value, Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, value) Then Return value
            Return -1
        End Function

        ''' <summary>The service's annual budget (settings).</summary>
        Protected ReadOnly Property BudgetValue() As Decimal
            Get
                Return SVToolMain.ServiceControls.getBudget(ServiceName)
            End Get
        End Property
#End Region

#Region "What the main form uses"
        Public ReadOnly Property ServiceName() As String
            Get
                Return c_ServiceName
            End Get
        End Property

        ''' <summary>The service's tick on the Settings page.</summary>
        Public Function SettingsChkBox() As CheckBox
            Return settingsBox
        End Function

        ''' <summary>"Run only name" item of the Run button.</summary>
        Public Function RunButton() As ToolStripMenuItem
            Return runButtonItem
        End Function

        ''' <summary>"name" item of the Run menu.</summary>
        Public Function RunMenu() As ToolStripMenuItem
            Return runMenuItem
        End Function

        Private Sub RunService(ByVal sender As Object, ByVal e As EventArgs) Handles runButtonItem.Click, runMenuItem.Click
            SVToolMain.MainForm.InitAudit(ServiceName)
        End Sub

        Public Function ServiceEnabled() As Boolean
            Return settingsBox.Checked
        End Function

        Public ReadOnly Property AuditComplete() As Boolean
            Get
                Return c_AuditComplete
            End Get
        End Property

        ''' <summary>The last run found no trigger events for the service.</summary>
        Public ReadOnly Property NoPatients() As Boolean
            Get
                Return c_NoPatients
            End Get
        End Property

        Public Function getTab() As TabPage
            Return tab.GetTab()
        End Function

        ''' <summary>Puts the service's report items under its name in the Reports menu (once).</summary>
        Public Sub AddReportToMenu(ByVal reportsMenu As ToolStripMenuItem)
            If reportMenu.DropDownItems.Count > 0 And Not reportsMenu.DropDownItems.Contains(reportMenu) Then reportsMenu.DropDownItems.Add(reportMenu)
        End Sub

        ''' <summary>Rebuilds the tree: the service's groups, then the error groups when Show Errors is ticked.</summary>
        Public Sub createNodes()
            If Not c_AuditComplete Then Return
            tab.clearTree()
            LocalNodes()
            If SVToolMain.MainForm.ShowErrors.Checked Then
                For Each errors As TreeNode In New TreeNode() {_TriggerErrors, unhandledErrors}
                    If errors.Nodes.Count > 0 Then
                        errors.Collapse()
                        tab.addNode(errors)
                    End If
                Next
            End If
        End Sub

        Public Sub renderOutput()
            output.render(tab)
        End Sub

        ''' <summary>The trigger codes, for the main form's query.</summary>
        Public ReadOnly Property Triggers() As String()
            Get
                Return readcodes.GetTriggers(0)
            End Get
        End Property

        ''' <summary>The other codes the audit reads, for the main form's query.</summary>
        Public ReadOnly Property AuditReadCodes() As String()
            Get
                Return readcodes.GetReadCodes()
            End Get
        End Property

        ''' <summary>Filter of every script group of the service ("" for none).</summary>
        Public ReadOnly Property AuditScriptQuery() As String
            Get
                Return Scripts.ScriptQuery("")
            End Get
        End Property

        Friend ReadOnly Property UseScreening() As Boolean
            Get
                Return _UseScreening
            End Get
        End Property

        Private Sub FailsReport(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFails.Click, menuFails.Click
            If _HasFails Then
                SVToolMain.ShowFailsReport("EScro SV - " & ServiceName & " Fails report", True, _MainDataSet, "{Fails.Service} = '" & ServiceName & "'")
            Else
                MessageBox.Show("There are no " & ServiceName & " fails to report on.")
            End If
        End Sub
#End Region

#Region "Nested types"
        ''' <summary>A service's counters: pass, fail and those its subclass makes with NewCount.</summary>
        Public Class CountsClass
            Private ReadOnly items As New List(Of CountItem)
            Public pass As CountItem = NewCount()
            Public fail As CountItem = NewCount()

            Protected Function NewCount() As CountItem
                Dim item As New CountItem
                items.Add(item)
                Return item
            End Function

            ''' <summary>Sets every counter back to 0.</summary>
            Public Sub Reset()
                For Each item As CountItem In items
                    item.c_Value = 0
                Next
            End Sub

            Public Class CountItem
                Friend c_Value As Integer

                Public ReadOnly Property Value() As Integer
                    Get
                        Return c_Value
                    End Get
                End Property

                Public Sub Incriment(Optional ByVal amount As Integer = 1)
                    c_Value += amount
                End Sub
            End Class
        End Class

        ''' <summary>Result of DoDateAudit / DoExistsAudit / DebugDate (ReadCode "" and ResultDate Nothing: none found).</summary>
        Public Class AuditResult
            Public pass As Boolean = False
            Public ReadCode As String = ""
            Public ResultDate As Date = Nothing
            Public FailReason As String = ""
            Public ResultNode As TreeNode = Nothing
            Public value As String = ""
            Public DecimalValue As Decimal

            Public ReadOnly Property ResultDateString() As String
                Get
                    Return If(ResultDate = Nothing, "", ResultDate.ToString("dd/MM/yyyy"))
                End Get
            End Property
        End Class
#End Region

    End Class

End Namespace
