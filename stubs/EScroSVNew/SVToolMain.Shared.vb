' Stand-in for the framework library EScroSVNew (the maker's, not to be had): the Shared part of
' SVToolMain -- the tree icon indexes, the run state the services read and the helpers they call
' unqualified (the program imports EScroSVNew.SVToolMain). The form itself is in SVToolMain.vb.
Namespace EScroSVNew

    Partial Public Class SVToolMain

        ''' <summary>
        ''' Image indexes of treeImageList; names that mean the same picture share an index. The
        ''' services also set some indexes as numbers, so the list needs 51 images: 0 plain, 1 info,
        ''' 2 grey info / not selected, 3 cross (failed screening), 4 book, 5 book deleted (not
        ''' required), 6 partial pass, 7 error, 8 warning, 9 header / bullet, 10 diagnosis / event,
        ''' 11 full pass, 12 pass, 13 fail, 14 may fail at year end, 15 forced claim, 16 not
        ''' applicable, 17 link, 18 people, 19 people (red), 20 reject, 21 useless claim, 22-23
        ''' (old Diabetes), 24 pass with the episode still open, 25-33 the 3 x 3 pairs (left
        ''' status 0-2 x right status 0-2, 25 + 3 x left + right: none / incomplete / complete),
        ''' 48 care home fail, 49 care home pass, 50 care home without activity. 12 and 13 are a
        ''' contract with AltabexMain.forceClaim, which lists the children of a claim node whose
        ''' ImageIndex is 13.
        ''' </summary>
        Public Enum TreeIcon
            Blank = 0
            None = 0
            NoIssues = 0
            first = 0
            Normal = 0
            neutral = 0
            Minus = 0
            Information = 1
            Info = 1
            InformationBlue = 1
            help = 1
            comment = 1
            InformationGrey = 2
            Inactive = 2
            NotSelected = 2
            Declined = 2
            Exclusion = 2
            grey_tick = 2
            Cross = 3
            RedCross = 3
            BlackCross = 3
            Black_x = 3
            BOOK = 4
            Document = 4
            Report = 4
            blue_Document_out = 4
            BOOK_DELETE = 5
            Red_book_exclamation = 5
            Red_book_plus = 5
            partial_working = 6
            partialy_working = 6
            green_cross_tick = 6
            normal_cross_tick = 6
            ERROR_ICON = 7
            alert = 7
            warning = 7
            invalid = 7
            not_working = 7
            _warning = 8
            Header = 9
            Bullet = 9
            bullet_delete = 9
            bullet_arrow_refresh = 9
            arrow_both = 9
            Diagnosis = 10
            DopplerScan = 10
            New_note = 10
            management_plan = 10
            GreenTick = 11
            folder_ok = 11
            CriteriaPassedAllCriteriaPassedTwelveMonths = 11
            pass = 12
            Passed = 12
            Tick = 12
            ok = 12
            single_tick = 12
            valid = 12
            valid_date = 12
            claim = 12
            CriteriaPassed = 12
            CriteriaPassedTwelveMonths = 12
            OutcomePassed = 12
            PositivePass = 12
            fail = 13
            Failed = 13
            PositiveFail = 13
            CriteriaFailed = 13
            PatientFailed = 13
            management_plan_red = 13
            MissingInformation = 13
            WillFail = 14
            CriteriaFoundAdditionalResultRequired = 14
            forceClaim = 15
            symbol_noWork = 16
            no_payment = 16
            href = 17
            people = 18
            people_blue = 18
            people_outline = 18
            people_red = 19
            reject = 20
            UselessReject = 20
            UselessClaim = 21
            to_do_list = 48
            house = 49
        End Enum

#Region "Run state"
        Public Shared PracticeName As String = ""
        Public Shared PracticeCode As String = ""
        Public Shared CHP As String = ""
        Public Shared AuditStart As Date
        Public Shared AuditEnd As Date
        Public Shared startOfYear As Date
        Public Shared endOfYear As Date
        ''' <summary>Months in the audit period (12 = the whole financial year).</summary>
        Public Shared AuditDuration As Integer = 12
        Public Shared YearEndAudit As Boolean
        Public Shared monthno As Integer
        Public Shared submissionAudit As Boolean
        ''' <summary>Key of the service being run; "" = all ticked services.</summary>
        Public Shared CurrentService As String = ""
        Public Shared claimCount As Integer
        Public Shared runStarted As Boolean
        Public Shared AuditFailed As New List(Of String)
        Public Shared AuditNoPatients As New List(Of String)
        Public Shared queryErrorTables As New List(Of String)
        Public Shared availableServices As New List(Of ServiceControls)
        ''' <summary>Every trigger and criteria code the queued services need loaded.</summary>
        Public Shared QueryReadcodes As New readCodeList
        ''' <summary>OR of the queued services' script filters ("" = no scripts).</summary>
        Public Shared ScriptOr As String = ""
        ''' <summary>SQL tail for the CR value names to load, e.g. "IN ('Height','Weight')".</summary>
        Public Shared careString As String = ""
        Public Shared useScreeningEvents As Boolean
        Public Shared CHPlist As New ChpList
        Public Shared NewsURL As String = ""
        Public Shared localName As String = ""
        Public Shared localVersion As String = ""
        Public Shared DefaultToOutlook As Boolean
        Public Shared UseOutlook As Boolean
        Public Shared UseDefaultMail As Boolean
        Public Shared UseSMTPmail As Boolean
        Public Shared MailServer As String = ""
        Public Shared UserEmail As String = ""
        Public Shared ServerName As String = ""
        Public Shared ReportsDB As String = ""
        Public Shared DPVersion As String = ""
        Public Shared DPDate As Date
        Public Shared SubmissionDir As String = ""
        Public Shared ConnectionString As String = ""
        Public Shared PracticeSize As Integer
        Public Shared TotalPatients As Integer
#End Region

#Region "Helpers the services call"
        ''' <summary>
        ''' Adds a node under parent (when given) and returns it: child, when given, is the node
        ''' filled in (with the children the service gave it), else a new one. The tooltip and its
        ''' title go in the node's TreeInfo tag, or a tooltip-only one, which the tab shows on hover.
        ''' </summary>
        Public Shared Function addNode(ByVal parent As TreeNode, ByVal icon As TreeIcon, ByVal text As String, Optional ByVal toolTip As String = "", Optional ByVal toolTipTitle As String = "", Optional ByVal colour As Color = Nothing, Optional ByVal child As TreeNode = Nothing) As TreeNode
            Dim node As TreeNode = If(child, New TreeNode)
            node.Text = text
            node.ImageIndex = icon
            node.SelectedImageIndex = icon
            If Not colour.IsEmpty Then node.ForeColor = colour
            If toolTip <> "" Or toolTipTitle <> "" Then
                If TypeOf node.Tag Is TreeInfo Then
                    CType(node.Tag, TreeInfo).ToolTipText = toolTip
                    CType(node.Tag, TreeInfo).ToolTipTitle = toolTipTitle
                Else
                    node.Tag = TreeInfo.ToolTipOnly(toolTip, toolTipTitle)
                End If
            End If
            If parent IsNot Nothing Then parent.Nodes.Add(node)
            Return node
        End Function

        ''' <summary>Implemented by the form part: shows the status text (called on the UI thread).</summary>
        Partial Private Sub ShowStatusText(ByVal text As String)
        End Sub

        ''' <summary>Shows text in the main form's status line; safe from the worker thread.</summary>
        Public Shared Sub SetStatusText(ByVal text As String)
            Dim form As SVToolMain = MainForm
            If form Is Nothing OrElse Not form.IsHandleCreated OrElse form.IsDisposed Then Return
            If form.InvokeRequired Then
                form.BeginInvoke(New Action(Sub() form.ShowStatusText(text)))
            Else
                form.ShowStatusText(text)
            End If
        End Sub

        ''' <summary>Adds a line to the Fails table (the fails reports select on Service).</summary>
        Public Shared Sub addToFails(ByVal ds As DataSet, ByVal service As String, ByVal criteria As String, ByVal failReason As String, ByVal row As DataRow)
            Dim fails As DataTable = ds.Tables("Fails")
            Dim f As DataRow = fails.NewRow()
            f("Service") = service
            f("Criteria") = criteria
            f("FailReason") = failReason
            CopyPatient(row, f)
            fails.Rows.Add(f)
        End Sub

        ''' <summary>Adds the service's money line (claims, annual budget, income) to the Financial table.</summary>
        Public Shared Sub AddToFinancial(ByVal ds As DataSet, ByVal service As String, ByVal claims As Integer, ByVal budget As Decimal, ByVal income As Decimal)
            ds.Tables("Financial").Rows.Add(service, claims, budget, income)
        End Sub

        ''' <summary>Adds a claim line for the patient of row to the Export table (the submission).</summary>
        Public Shared Sub AddToExport(ByVal ds As DataSet, ByVal row As DataRow, ByVal serviceName As String, Optional ByVal serviceCode As String = "", Optional ByVal eventDate As Date = Nothing, Optional ByVal payment1 As Decimal = 0, Optional ByVal payment2 As Decimal = 0, Optional ByVal payment3 As Decimal = 0)
            Dim export As DataTable = ds.Tables("Export")
            Dim e As DataRow = export.NewRow()
            e("Service") = serviceName
            e("ServiceCode") = serviceCode
            CopyPatient(row, e)
            If eventDate <> Nothing Then e("EventDate") = eventDate
            e("Payment1") = payment1
            e("Payment2") = payment2
            e("Payment3") = payment3
            export.Rows.Add(e)
        End Sub

        ''' <summary>Copies the patient columns the two tables share.</summary>
        Private Shared Sub CopyPatient(ByVal source As DataRow, ByVal target As DataRow)
            If source Is Nothing Then Return
            For Each name As String In New String() {"PatientKey", "CHINumber", "Surname", "Forename", "DateOfBirth", "Sex", "Readcode", "StartDate"}
                If source.Table.Columns.Contains(name) AndAlso target.Table.Columns.Contains(name) Then target(name) = source(name)
            Next
        End Sub

        ''' <summary>
        ''' Fills a hand-built service's audit table from ds's Triggers rows that match
        ''' triggerWhere (one row per trigger event), sorted by sort (default name, birth date,
        ''' event date). periodOnly keeps only events from AuditStart on (item-of-service
        ''' services); includeDeducted keeps deducted patients, who are otherwise left out. Events
        ''' after AuditEnd go to triggerErrors, and so does a row the table refuses (duplicate).
        ''' </summary>
        Public Shared Sub FillPatients(ByVal auditTable As DataTable, ByVal triggerWhere As String, ByVal ds As DataSet, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal periodOnly As Boolean, ByVal triggerErrors As TreeNode, Optional ByVal sort As String = "", Optional ByVal includeDeducted As Boolean = False)
            auditTable.Clear()
            If sort = "" Then sort = "Surname ASC, Forename ASC, DateOfBirth ASC, StartDate ASC"
            Dim triggers As DataTable = ds.Tables("Triggers")
            Dim rows() As DataRow = triggers.Select(triggerWhere, sort)
            If rows.Length = 0 Then Return
            Dim reports As Boolean = worker IsNot Nothing AndAlso worker.WorkerReportsProgress
            SetStatusText("Filling table: " & auditTable.TableName)
            For i As Integer = 0 To rows.Length - 1
                Dim t As DataRow = rows(i)
                Dim eventDate As Date = CDate(t("StartDate")).Date
                Dim deducted As Boolean = Not IsDBNull(t("IsDeducted")) AndAlso CBool(t("IsDeducted"))
                If (includeDeducted Or Not deducted) And (Not periodOnly Or eventDate >= AuditStart.Date) Then
                    Dim row As DataRow = auditTable.NewRow()
                    For Each c As DataColumn In triggers.Columns
                        If auditTable.Columns.Contains(c.ColumnName) Then row(c.ColumnName) = t(c)
                    Next
                    If auditTable.Columns.Contains("SeenByName") Then
                        Try
                            row("SeenByName") = getClinician(ds, CStr(t("SeenByClinicianCode")))
                        Catch ex As Exception
                        End Try
                    End If
                    If eventDate <= AuditEnd.Date Then
                        Try
                            auditTable.Rows.Add(row)
                        Catch ex As Exception
                            If triggerErrors IsNot Nothing Then triggerErrors.Nodes.Add("Duplicate Entry for Patient: " & t("Surname") & ", " & t("Forename") & ", DOB: " & Format(t("DateOfBirth"), "dd/MM/yyyy") & "; Readcode: " & t("Readcode") & "(" & Format(t("StartDate"), "dd/MM/yyyy") & ")")
                        End Try
                    ElseIf triggerErrors IsNot Nothing Then
                        Dim err As TreeNode = triggerErrors.Nodes.Add("ReadCode dated after date recorded: " & t("Surname") & ", " & t("Forename") & ", DOB: " & Format(t("DateOfBirth"), "dd/MM/yyyy"))
                        err.ToolTipText = "Date: " & Format(t("StartDate"), "dd/MM/yyyy") & vbNewLine & "Date Recorded: " & Format(t("DateRecorded"), "dd/MM/yyyy") & vbNewLine & "Readcode: " & t("Readcode")
                    End If
                End If
                If reports Then worker.ReportProgress(CInt(100 * (i + 1) / rows.Length))
            Next
            SetStatusText("Filling table: " & auditTable.TableName & " (complete)")
        End Sub

        ''' <summary>Name of the clinician with that code (Clinicians table), or "" when unknown.</summary>
        Public Shared Function getClinician(ByVal ds As DataSet, ByVal code As String) As String
            Dim found() As DataRow = ds.Tables("Clinicians").Select("ClinicianCode = '" & code.Replace("'", "''") & "'")
            If found.Length = 0 Then Return ""
            Return CStr(found(0)("Name"))
        End Function

        ''' <summary>Age in whole years on asOf.</summary>
        Public Shared Function GetAge(ByVal dob As Date, ByVal asOf As Date) As Integer
            Dim age As Integer = asOf.Year - dob.Year
            If asOf.Month < dob.Month OrElse (asOf.Month = dob.Month AndAlso asOf.Day < dob.Day) Then age -= 1
            Return age
        End Function

        ''' <summary>clause, or current OR clause.</summary>
        Public Shared Function AppendSqlOr(ByVal current As String, ByVal clause As String) As String
            If current = "" Then Return clause
            Return current & " OR " & clause
        End Function

        ''' <summary>Reversible scramble of text (each character code XOR 23).</summary>
        Public Shared Function SimpleCrypt(ByVal text As String) As String
            Dim result As New System.Text.StringBuilder(text.Length)
            For Each c As Char In text
                result.Append(ChrW(AscW(c) Xor 23))
            Next
            Return result.ToString()
        End Function
#End Region

    End Class

End Namespace
