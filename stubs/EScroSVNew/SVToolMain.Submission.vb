' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the submission -- the
' submission page, the submission file of the export and financial lines, the mail to the CHP and
' the reset of the tool. The SMTP route sends through System.Net.Mail to MailServer; the Outlook
' and default-mail routes, with no mail client here, save the message with its attachments as an
' .eml file in the submission folder.
Namespace EScroSVNew

    Partial Public Class SVToolMain

        ''' <summary>The submission folder (made when missing), the temporary folder when none is set (as hi_basket_audit).</summary>
        Friend Shared Function SubmissionFolder() As String
            Return IO.Directory.CreateDirectory(If(SubmissionDir = "", IO.Path.GetTempPath(), SubmissionDir)).FullName
        End Function

        ''' <summary>The claims and export lines on the submission page.</summary>
        Private Sub ShowSubmission()
            LabelClaims.Text = "Claims: " & claimCount & "    Export lines: " & RcData.Tables("Export").Rows.Count
            ExportBindingSource.DataSource = RcData
            ExportBindingSource.DataMember = "Export"
        End Sub

        ''' <summary>Readies the submission: the folder exists and the page shows the lines to send.</summary>
        Public Sub popSubmit()
            SubmissionFolder()
            ShowSubmission()
        End Sub

        ''' <summary>
        ''' Writes the submission file (practice header, the export lines and, with
        ''' includeFinancial, the financial lines) into the submission folder; returns its path.
        ''' </summary>
        Public Function createXML(ByVal includeFinancial As Boolean) As String
            Dim path As String = IO.Path.Combine(SubmissionFolder(), "Submission_" & PracticeCode & "_" & AuditEnd.ToString("MMM_yy") & If(YearEndAudit, "_EOY", "") & ".xml")
            Using xtw As New System.Xml.XmlTextWriter(path, System.Text.Encoding.UTF8)
                xtw.Formatting = System.Xml.Formatting.Indented
                xtw.WriteStartDocument()
                xtw.WriteStartElement("Submission")
                xtw.WriteAttributeString("Practice_Number", PracticeCode)
                xtw.WriteAttributeString("Practice_Name", PracticeName)
                xtw.WriteAttributeString("CHP", CHP)
                xtw.WriteAttributeString("AuditStart", AuditStart.ToString("yyyy-MM-dd"))
                xtw.WriteAttributeString("AuditEnd", AuditEnd.ToString("yyyy-MM-dd"))
                xtw.WriteAttributeString("YearEnd", If(YearEndAudit, "true", "false"))
                xtw.WriteAttributeString("Claims", CStr(claimCount))
                xtw.WriteAttributeString("Version", localName & " " & localVersion)
                WriteLines(xtw, RcData.Tables("Export"), "Claim")
                If includeFinancial Then WriteLines(xtw, RcData.Tables("Financial"), "Financial")
                xtw.WriteEndElement()
            End Using
            Return path
        End Function

        ''' <summary>One element per row, one attribute per set column (dates as yyyy-MM-dd).</summary>
        Private Shared Sub WriteLines(ByVal xtw As System.Xml.XmlTextWriter, ByVal table As DataTable, ByVal element As String)
            For Each row As DataRow In table.Rows
                xtw.WriteStartElement(element)
                For Each column As DataColumn In table.Columns
                    Dim value As Object = row(column)
                    If TypeOf value Is Date Then value = CDate(value).ToString("yyyy-MM-dd")
                    If Not IsDBNull(value) Then xtw.WriteAttributeString(column.ColumnName, Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                Next
                xtw.WriteEndElement()
            Next
        End Sub

        ''' <summary>
        ''' Mails body with the attachments ("" or Nothing = none) to toAddr by the chosen route;
        ''' True when sent (or saved).
        ''' </summary>
        Public Function sendEmail(ByVal toAddr As String, ByVal subject As String, ByVal body As String, ByVal attachment As String, ByVal attachment2 As String) As Boolean
            Try
                ' The attachments are released as the Using ends (Mono's MailMessage.Dispose leaves their files open).
                Using mail As New System.Net.Mail.MailMessage(If(UserEmail <> "", UserEmail, "sv-tool@localhost"), toAddr, subject, body), client As New System.Net.Mail.SmtpClient, attachments As System.Net.Mail.AttachmentCollection = mail.Attachments
                    For Each file As String In New String() {attachment, attachment2}
                        If file <> "" Then mail.Attachments.Add(New System.Net.Mail.Attachment(file))
                    Next
                    If UseSMTPmail Then
                        Dim server() As String = MailServer.Split(":"c)
                        client.Host = server(0)
                        If server.Length > 1 Then client.Port = CInt(server(1))
                    Else
                        client.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                        client.PickupDirectoryLocation = SubmissionFolder()
                    End If
                    client.Send(mail)
                End Using
                SetStatusText(If(UseSMTPmail, "Mail sent to " & toAddr, "Mail to " & toAddr & " saved in " & SubmissionFolder()))
                Return True
            Catch ex As Exception
                MessageBox.Show("The mail could not be sent: " & ex.Message, "Mail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Starts afresh: the program's and the library services, claims, lines, tabs, report
        ''' menus and run items. yearEnd (after the month-3 submission) offers the end-of-year run.
        ''' </summary>
        Public Sub ResetTool(ByVal yearEnd As Boolean)
            ResetServices()
            For Each s As EnhancedService In EnhancedService.Services
                s.ResetService()
            Next
            claimCount = 0
            For Each name As String In New String() {"Fails", "Financial", "Export", "Debug"}
                RcData.Tables(name).Clear()
            Next
            TabControlServices.TabPages.Clear()
            ReportsMenu.DropDownItems.Clear()
            For Each s As ServiceControls In availableServices
                s.runSplitBtnItem.Visible = True
                s.runMenuItem.Visible = True
            Next
            If yearEnd Then btnEndOfYearRep.Visible = True
            ShowSubmission()
        End Sub

        ''' <summary>Number of patients on the practice list (xv_Patients).</summary>
        Public Shared Function getPatientCount(ByVal conn As System.Data.OleDb.OleDbConnection) As Integer
            Using command As New System.Data.OleDb.OleDbCommand("SELECT COUNT(*) FROM xv_Patients", conn)
                Return CInt(command.ExecuteScalar())
            End Using
        End Function

    End Class

End Namespace
