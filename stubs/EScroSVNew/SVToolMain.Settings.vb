' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the settings the user
' edits on the Settings page and the program keeps in the registry (under Mono a file in the home
' folder): practice, CHP, mail route, server, Reporting Database (the path of the practice extract
' file), submission folder, list size, and each service's tick and budget.
Namespace EScroSVNew

    Partial Public Class SVToolMain

        Friend Const RegistryKey As String = "Software\EScroSVNew"

        Private ReadOnly SettingsTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .ColumnCount = 3, .Padding = New Padding(8)}
        Private ReadOnly txtPracticeName, txtPracticeCode, txtMailServer, txtUserEmail, txtServerName, txtReportsDB, txtSubmissionDir, txtPracticeSize As New TextBox With {.Width = 320}
        Private ReadOnly cboCHP As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 320}
        Private ReadOnly rbOutlook As New RadioButton With {.Text = "Outlook", .AutoSize = True}
        Private ReadOnly rbDefaultMail As New RadioButton With {.Text = "Default mail", .AutoSize = True}
        Private ReadOnly rbSMTP As New RadioButton With {.Text = "SMTP", .AutoSize = True}
        Private ReadOnly BudgetBoxes As New Dictionary(Of String, TextBox)

        ''' <summary>The registry key of the settings.</summary>
        Friend Shared Function SettingsKey() As Microsoft.Win32.RegistryKey
            Return Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegistryKey)
        End Function

        ''' <summary>Loads the kept settings into the Shared fields (a route not yet chosen follows DefaultToOutlook).</summary>
        Public Shared Sub GetRegistry()
            Using key As Microsoft.Win32.RegistryKey = SettingsKey()
                PracticeName = CStr(key.GetValue("PracticeName", ""))
                PracticeCode = CStr(key.GetValue("PracticeCode", ""))
                CHP = CStr(key.GetValue("CHP", ""))
                MailServer = CStr(key.GetValue("MailServer", ""))
                UserEmail = CStr(key.GetValue("UserEmail", ""))
                ServerName = CStr(key.GetValue("ServerName", ""))
                ReportsDB = CStr(key.GetValue("ReportsDB", ""))
                SubmissionDir = CStr(key.GetValue("SubmissionDir", ""))
                Integer.TryParse(CStr(key.GetValue("PracticeSize", "0")), PracticeSize)
                Dim route As String = CStr(key.GetValue("MailRoute", If(DefaultToOutlook, "Outlook", "Default")))
                UseOutlook = route = "Outlook"
                UseDefaultMail = route = "Default"
                UseSMTPmail = route = "SMTP"
            End Using
        End Sub

        Private Sub BuildSettingsPage()
            Dim route As New FlowLayoutPanel With {.AutoSize = True}
            route.Controls.AddRange(New Control() {rbOutlook, rbDefaultMail, rbSMTP})
            Dim browseDB As New Button With {.Text = "...", .Width = 30}
            AddHandler browseDB.Click, Sub()
                                           Using dialog As New OpenFileDialog With {.Filter = "Practice extract (*.xml)|*.xml|All files|*.*"}
                                               If dialog.ShowDialog() = DialogResult.OK Then txtReportsDB.Text = dialog.FileName
                                           End Using
                                       End Sub
            Dim browseDir As New Button With {.Text = "...", .Width = 30}
            AddHandler browseDir.Click, Sub()
                                            Using dialog As New FolderBrowserDialog
                                                If dialog.ShowDialog() = DialogResult.OK Then txtSubmissionDir.Text = dialog.SelectedPath
                                            End Using
                                        End Sub
            AddSetting("Practice name", txtPracticeName)
            AddSetting("Practice code", txtPracticeCode)
            AddSetting("CHP", cboCHP)
            AddSetting("Mail route", route)
            AddSetting("Mail server (SMTP, host[:port])", txtMailServer)
            AddSetting("Your e-mail address", txtUserEmail)
            AddSetting("Server name", txtServerName)
            AddSetting("Reporting database (extract file)", txtReportsDB, browseDB)
            AddSetting("Submission folder", txtSubmissionDir, browseDir)
            AddSetting("List size (0 = counted)", txtPracticeSize)
            Dim save As New Button With {.Text = "Save settings", .AutoSize = True}
            AddHandler save.Click, AddressOf SaveSettings
            AddSetting("", save)
            SettingsPage.Controls.Add(SettingsTable)
        End Sub

        Private Sub AddSetting(ByVal label As String, ByVal input As Control, Optional ByVal extra As Control = Nothing)
            Dim row As Integer = SettingsTable.RowCount
            SettingsTable.RowCount = row + 1
            SettingsTable.Controls.Add(New Label With {.Text = label, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, row)
            SettingsTable.Controls.Add(input, 1, row)
            If extra IsNot Nothing Then SettingsTable.Controls.Add(extra, 2, row)
        End Sub

        ''' <summary>Puts the kept settings on the page, with a row (tick, budget) and the run items of each service.</summary>
        Private Sub ShowSettings()
            txtPracticeName.Text = PracticeName
            txtPracticeCode.Text = PracticeCode
            cboCHP.Items.AddRange(New List(Of String)(CHPlist.Names).ToArray())
            If CHPlist.IsInList(CHP) Then cboCHP.SelectedItem = CHP
            rbOutlook.Checked = UseOutlook
            rbDefaultMail.Checked = UseDefaultMail
            rbSMTP.Checked = UseSMTPmail
            txtMailServer.Text = MailServer
            txtUserEmail.Text = UserEmail
            txtServerName.Text = ServerName
            txtReportsDB.Text = ReportsDB
            txtSubmissionDir.Text = SubmissionDir
            txtPracticeSize.Text = CStr(PracticeSize)
            AddSetting("Services", New Label With {.Text = "Budget (£)", .AutoSize = True})
            Using key As Microsoft.Win32.RegistryKey = SettingsKey()
                For Each s As ServiceControls In availableServices
                    If s.settingsChkBox.Text = "" Then s.settingsChkBox.Text = s.fullName
                    s.settingsChkBox.AutoSize = True
                    s.settingsChkBox.Checked = CStr(key.GetValue("Service_" & s.serviceName, "0")) = "1"
                    Dim budget As New TextBox With {.Width = 120, .Text = CStr(key.GetValue("Budget_" & s.serviceName, ""))}
                    BudgetBoxes(s.serviceName) = budget
                    Dim row As Integer = SettingsTable.RowCount
                    SettingsTable.RowCount = row + 1
                    SettingsTable.Controls.Add(s.settingsChkBox, 0, row)
                    SettingsTable.Controls.Add(budget, 1, row)
                    SettingsTable.Controls.Add(New Label With {.Text = If(s.annual, "annual", ""), .AutoSize = True}, 2, row)
                    RunButton.DropDownItems.Add(s.runSplitBtnItem)
                    RunMenu.DropDownItems.Add(s.runMenuItem)
                Next
            End Using
        End Sub

        Private Sub SaveSettings(ByVal sender As Object, ByVal e As EventArgs)
            Using key As Microsoft.Win32.RegistryKey = SettingsKey()
                key.SetValue("PracticeName", txtPracticeName.Text)
                key.SetValue("PracticeCode", txtPracticeCode.Text)
                key.SetValue("CHP", If(cboCHP.SelectedItem Is Nothing, "", CStr(cboCHP.SelectedItem)))
                key.SetValue("MailRoute", If(rbSMTP.Checked, "SMTP", If(rbDefaultMail.Checked, "Default", "Outlook")))
                key.SetValue("MailServer", txtMailServer.Text)
                key.SetValue("UserEmail", txtUserEmail.Text)
                key.SetValue("ServerName", txtServerName.Text)
                key.SetValue("ReportsDB", txtReportsDB.Text)
                key.SetValue("SubmissionDir", txtSubmissionDir.Text)
                key.SetValue("PracticeSize", txtPracticeSize.Text)
                For Each s As ServiceControls In availableServices
                    key.SetValue("Service_" & s.serviceName, If(s.settingsChkBox.Checked, "1", "0"))
                    key.SetValue("Budget_" & s.serviceName, BudgetBoxes(s.serviceName).Text)
                Next
            End Using
            GetRegistry()
            SetStatusText("Settings saved")
        End Sub

    End Class

End Namespace
