''' <summary>
''' Tests start-up of the main form and the round trip of settings through Save settings and a
''' second form. The settings test reaches the Settings page's inputs by walking the control tree:
''' Controls flattens it, and Input finds a row's label inside a TableLayoutPanel and returns the
''' cell to its right.
''' </summary>
Public Class StartTests

    ''' <summary>The start: the main form builds and shows the splash image, the version label and a settings row per service.</summary>
    <Fact>
    Public Sub MainFormShowsSplashVersionAndServices()
        Dim form As AltabexMain = NewMainForm()
        Assert.True(form.Visible)
        Assert.NotNull(form.PictureBoxBackground.Image)
        Assert.NotNull(form.PictureBoxTrustLogo.Image)
        Dim version As Version = GetType(AltabexMain).Assembly.GetName().Version
        ' Minor is padded to two digits, then the text is cut to four characters; version 3.7
        ' gives "VERSION" & vbCrLf & "3.07".
        Assert.Equal("VERSION" & vbCrLf & (version.Major & "." & version.Minor.ToString("00")).Substring(0, 4), form.LabelVersion.Text)
        Assert.Equal(18, SVToolMain.availableServices.Count)
        form.Dispose()
    End Sub

    ''' <summary>Settings saved on the Settings page are there again after a restart (GetRegistry, the page, the ticks and budgets).</summary>
    <Fact>
    Public Sub SettingsAreKeptAcrossARestart()
        KeepingSettings(Sub()
            Dim form As AltabexMain = NewMainForm("COPD")
            Dim settings As TabPage = Controls(form).OfType(Of TabPage)().Single(Function(p) p.Text = "Settings")
            CType(settings.Parent, TabControl).SelectedTab = settings
            Input(form, "Practice name").Text = "Kept Practice"
            CType(Input(form, "CHP"), ComboBox).SelectedItem = "Mid"
            Controls(Input(form, "Mail route")).OfType(Of RadioButton)().Single(Function(r) r.Text = "SMTP").Checked = True
            Input(form, "Mail server (SMTP, host[:port])").Text = "mail.example:2525"
            Input(form, "Reporting database (extract file)").Text = "/data/extract.xml"
            ' Input beside a service's label returns its budget box, so "1234.50" is read back
            ' below as the decimal 1234.5D.
            Input(form, "COPD").Text = "1234.50"
            Controls(form).OfType(Of Button)().Single(Function(b) b.Text = "Save settings").PerformClick()

            ' The fresh form stands for the restart: every value asserted below must come back
            ' from what Save settings kept, not from the first form.
            form = NewMainForm(Nothing)
            Assert.Equal("Kept Practice", SVToolMain.PracticeName)
            Assert.Equal("Kept Practice", Input(form, "Practice name").Text)
            Assert.Equal("Mid", SVToolMain.CHP)
            Assert.True(SVToolMain.UseSMTPmail)
            Assert.Equal("mail.example:2525", SVToolMain.MailServer)
            Assert.Equal("/data/extract.xml", SVToolMain.ReportsDB)
            Assert.True(SVToolMain.ServiceControls.GetServiceState("COPD"))
            Assert.False(SVToolMain.ServiceControls.GetServiceState("DVT"))
            Assert.Equal(1234.5D, SVToolMain.ServiceControls.getBudget("COPD"))
        End Sub)
    End Sub

    ''' <summary>Every control under parent.</summary>
    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Each control comes before its own descendants, depth first, so First in Input takes the
        ' earliest match in that order.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) New Control() {c}.Concat(Controls(c)))
    End Function

    ''' <summary>The input beside a Settings row's label (or a service's tick: its budget).</summary>
    Private Shared Function Input(ByVal form As Form, ByVal label As String) As Control
        ' The label must sit directly in a TableLayoutPanel; if none matches, First throws, and if
        ' two share the text, the earliest wins.
        Dim anchor As Control = Controls(form).First(Function(c) TypeOf c.Parent Is TableLayoutPanel AndAlso c.Text = label)
        Dim table As TableLayoutPanel = CType(anchor.Parent, TableLayoutPanel)
        ' Column 1 of the label's row holds its input.
        Return table.GetControlFromPosition(1, table.GetRow(anchor))
    End Function

End Class
