Imports EScroSVNew
Imports EScroSVNew.SVToolMain

Partial Public Class hi_Diabetes
    Inherits EScroSVNew.EnhancedService

    ''' <summary>
    ''' <list type="table">
    ''' <listheader>
    ''' <term><c>Framework:</c></term>
    ''' <description>Altabex</description>
    ''' </listheader>
    ''' <item>
    ''' <term><c>Created:</c></term>
    ''' <description>20110224</description>
    ''' </item>
    ''' <item>
    ''' <term><c>Updated:</c></term>
    ''' <description>20110228</description>
    ''' </item>
    ''' <item>
    ''' <term><c>Updated:</c></term>
    ''' <description>20110304</description>
    ''' </item>
    ''' <item>
    ''' <term><c>Updated:</c></term>
    ''' <description>20110315</description>
    ''' </item>
    ''' </list>
    ''' </summary>
    ''' <history>
    '''modified 20110224
    '''modified 20110228
    '''modified 20110304 - to add unit of measurement to output text
    '''modified 20110315 - added units and NULL check to add new pNode which if Nothing is passed
    ''' will not add a node to the tree.
    ''' </history>
    Protected Function DoValueAudit(ByVal Subject As String _
                                , ByVal pNode As Windows.Forms.TreeNode _
                                , ByVal RCtable As DataTable _
                                , ByVal SelectCmd As String _
                                , ByVal ValueToTest As Decimal _
                                , ByVal NoTextOnFail As Boolean _
                                , ByVal IncludeRCDesc As Boolean _
                                , Optional ByVal units As String = "") As AuditResult

        ' Finds the newest recent positive result matching SelectCmd and passes it when it is
        ' at or below ValueToTest. A tree node is added under pNode only when pNode is not
        ' Nothing.
        Dim result As New AuditResult
        Dim nodeText As String = Subject
        ' The newest-first order is required: the loop below takes the first usable row and
        ' stops at the first row older than FifteenStart, which is only correct when every
        ' later row is older still.
        Dim RCTestRows() As DataRow = RCtable.Select(SelectCmd, "StartDate DESC")
        Dim RCTestRowCount As Integer = RCTestRows.Length
        ' A value of -1 means no usable value was found. The test below is "> 0", so a
        ' recorded zero is treated the same as no value.
        result.DecimalValue = -1


        Dim failMessage As String
        If RCTestRowCount > 0 Then
            For Each row In RCTestRows

                Dim RCDate As Date = CDate(row.Item("StartDate"))
                Dim RCTestResultAsDate As Date = RCDate.Date
                Dim RCTestResult As Decimal = GetDecimalValue(row.Item("Value"))

                ' Rows are compared by date only, so the time of day never matters. The bound
                ' is inclusive, so a result dated exactly on FifteenStart counts as recent.
                If RCTestResultAsDate >= FifteenStart Then
                    ' Rows in the window whose value is zero, negative or unreadable are
                    ' skipped rather than failed. If the newest recent row holds no usable
                    ' number and an older recent row holds 7.1, then 7.1 is the value audited.
                    If RCTestResult > 0 Then
                        result.DecimalValue = RCTestResult
                        result.ResultDate = RCTestResultAsDate
                        result.ReadCode = row.Item("ReadCode")
                        Exit For
                    End If
                Else
                    '   result decimal already = -1
                    Exit For
                End If
            Next
            If result.DecimalValue > 0 Then
                ' The threshold itself passes. With ValueToTest 7.5, a result of exactly 7.5
                ' is a pass.
                If result.DecimalValue <= ValueToTest Then
                    Dim readCodeDescription As String
                    If IncludeRCDesc Then
                        readCodeDescription = ReadCodes.GetDescription(result.ReadCode)
                        ' When no description is found, the read code itself is shown instead.
                        If readCodeDescription = "" Then readCodeDescription = result.ReadCode
                        nodeText = result.ResultDate.ToString("dd/MM/yyyy") & " - " & readCodeDescription & ": " & result.DecimalValue & units
                    Else
                        nodeText = result.ResultDate.ToString("dd/MM/yyyy") & " - " & Subject & ": " & result.DecimalValue & units
                    End If
                    ' A pass node is added whenever pNode is given. NoTextOnFail only
                    ' suppresses failure nodes.
                    If Not pNode Is Nothing Then result.ResultNode = addNode(pNode, TreeIcon.Pass, _
                                                    nodeText, _
                                                    "Read code: " & result.ReadCode, _
                                                    Subject, _
                                                    Color.DarkGreen, _
                                                    Nothing)
                    result.pass = True
                Else
                    Dim readCodeDescription As String
                    If IncludeRCDesc Then
                        readCodeDescription = ReadCodes.GetDescription(result.ReadCode)
                        If readCodeDescription = "" Then readCodeDescription = result.ReadCode
                        ' formatting for the tree node text
                        nodeText = result.ResultDateString & " - " & readCodeDescription & ": " & result.DecimalValue & units
                        ' formatting for the failure message whish appears in the details panel
                        failMessage = readCodeDescription & " must be below or equal to " & ValueToTest & units & vbNewLine & _
                            "Last " & readCodeDescription & ": " & result.DecimalValue & units & vbNewLine & _
                            "Recorded on " & result.ResultDate.ToString("dd-MM-yyyy") & vbNewLine & _
                            "Read code: " & result.ReadCode
                    Else
                        ' the same again but using the supplied "Subject" rather than readcode
                        nodeText = result.ResultDateString & " - " & Subject & ": " & result.DecimalValue & units
                        failMessage = Subject & " must be below or equal to " & ValueToTest & units & vbNewLine & _
                            "Last " & Subject & ": " & result.DecimalValue & units & vbNewLine & _
                            "Recorded on " & result.ResultDate.ToString("dd-MM-yyyy") & vbNewLine & _
                            "Read code: " & result.ReadCode
                    End If
                    ' With NoTextOnFail set or no pNode, no node is added, but FailReason
                    ' below is still filled so the caller can report the failure.
                    If Not NoTextOnFail And Not pNode Is Nothing Then
                        result.ResultNode = addNode(pNode, TreeIcon.Fail, _
                                                        nodeText, _
                                                        failMessage, _
                                                        Subject, _
                                                         Color.Red, _
                                                         Nothing)
                    End If
                    result.FailReason = "The most recent result was " & result.DecimalValue & units _
                                            & ", to meet the outcome standard this value must be below or equal to " _
                                            & ValueToTest & units & " to pass"
                End If
            Else
                ' failed - but there is data recorded:record the node accordingly
                ' just record the outcome of the test
                ' or return some information to explain the failure

                result.pass = False

                ' This is the newest matching row overall, not the row the loop skipped, so
                ' the failure text describes it. Its date picks the message: inside the window
                ' it means every recent row held no positive number, and outside the window it
                ' means nothing was recorded recently at all.
                result.ReadCode = RCTestRows(0).Item("ReadCode")
                result.ResultDate = CDate(RCTestRows(0).Item("StartDate")).Date
                ' The raw value is cleared, so callers cannot read the invalid entry from
                ' result.value.
                result.value = ""
                If result.ResultDate >= FifteenStart Then
                    If RCTestRows(0).Item("Value") = "" Then
                        failMessage = "Last result recorded on " _
                            & Format(RCTestRows(0).Item("StartDate"), "dd/MM/yyyy") _
                            & vbNewLine & "No result was entered" & vbNewLine & "Read code: " & result.ReadCode

                    Else
                        failMessage = "Last result recorded on " _
                            & Format(RCTestRows(0).Item("StartDate"), "dd/MM/yyyy") _
                            & vbNewLine & "Value recorded: " & RCTestRows(0).Item("Value") _
                            & vbNewLine & "Read code: " & result.ReadCode
                    End If
                    If Not NoTextOnFail And Not pNode Is Nothing Then
                        result.ResultNode = addNode(pNode, TreeIcon.Fail, _
                                                        "Last recorded result for " & Subject & " is not a valid value", _
                                                        failMessage, _
                                                        Subject, _
                                                         Color.Red, _
                                                         Nothing)
                    End If
                    result.FailReason = "No valid value could be found. To meet the outcome standard the most recent result must be below or equal to " _
                         & ValueToTest & units

                Else
                    If Not NoTextOnFail And Not pNode Is Nothing Then
                        result.ResultNode = addNode(pNode, TreeIcon.Fail, _
                                                        Subject & " not recorded since " & FifteenStart.ToString("dd/MM/yyyy"), _
                                                        "Last result recorded on " & result.ResultDateString, _
                                                        Subject, _
                                                         Color.Red, _
                                                         Nothing)
                    End If
                    ' This message states the fifteen month rule, but the actual cut-off is
                    ' whatever FifteenStart holds.
                    result.FailReason = "Must be recorded within 15 months of the audit date, last recorded on " & result.ResultDateString
                End If


            End If
        Else
            If Not NoTextOnFail And Not pNode Is Nothing Then
                result.ResultNode = addNode(pNode, TreeIcon.Fail, _
                                        Subject & " not recorded", _
                                        "No results recorded ever", _
                                        Subject, _
                                         Color.Red, _
                                         Nothing)
            End If
            ' This is reached when SelectCmd matched no rows at all.
            result.FailReason = "No results recorded"
        End If

        Return result

    End Function

    ''' <summary>
    ''' <list type="table">
    ''' <listheader>
    ''' <term><c>Framework:</c></term>
    ''' <description>Altabex</description>
    ''' </listheader>
    ''' <item>
    ''' <term><c>Created:</c></term>
    ''' <description>20110303</description>
    ''' </item>
    ''' <item>
    ''' <term><c>Updated:</c></term>
    ''' <description>20110304</description>
    ''' </item>
    ''' </list>
    ''' </summary>
    ''' <remarks>
    ''' Supporting function which returns a debugcriteria populated as per the DoValueAudit function,
    ''' thus far it is in parallel to debug but not yet integrated with the calling function.
    ''' does require that the supporting event has been added to debugpatient prior to creating the criteria
    ''' at present, as this is not necessary across all condition references this occurs at the relevant ZZAudit function
    ''' </remarks>
    ''' <history>
    ''' created 20110303 1124
    '''modified 20110304 to incorporate failure due to date on most recent result rather than last of many
    ''' </history>
    Protected Function DebugValueAudit(ByVal Criteria As String _
            , ByVal p As ServiceDebug.DebugPatient _
            , ByVal RCtable As DataTable _
            , ByVal Query As String _
            , ByVal ValueToTest As Decimal _
            ) As AuditResult
        ' build the result - this is what is returned, containing it's own test result for comparison with the PASS/FAIL expected test outcome

        Dim PassedFailedReason As String
        ' Although named as a failure flag, this marks that the outcome has been decided. The
        ' decision is made by the first row that is either older than the window or holds a
        ' positive value in the window. This matches the row DoValueAudit would choose.
        Dim alreadyfailed As Boolean
        Dim result As New AuditResult
        ' The criteria is created before any rows are read, so it appears in the debug patient
        ' even when no rows match.
        Dim crit As ServiceDebug.debugCriteria = p.newCriteria(Criteria, Query)

        ' This uses the same ordering as DoValueAudit, so both functions decide on the same
        ' row.
        Dim RCTestRows() As DataRow = RCtable.Select(Query, "StartDate DESC")

        result.DecimalValue = -1
        If RCTestRows.Length > 0 Then
            alreadyfailed = False
            ' Unlike DoValueAudit, this loop never exits early, so every matching row appears
            ' in the debug trace. Rows after the decision are logged with an empty reason.
            For Each row In RCTestRows
                Dim RCDate As Date = CDate(row.Item("StartDate"))
                Dim RCTestResultAsDate As Date = RCDate.Date
                Dim RCTestResult As Decimal = GetDecimalValue(row.Item("Value"))

                ' The reason is reset for each row, so only the deciding row, or unusable
                ' recent rows before it, carry a reason.
                PassedFailedReason = ""

                If RCTestResultAsDate >= FifteenStart Then
                    If RCTestResult > 0 Then
                        If alreadyfailed = False Then
                            result.DecimalValue = RCTestResult
                            result.ResultDate = RCTestResultAsDate
                            result.ReadCode = row.Item("ReadCode")
                            result.value = row.Item("Value")
                            alreadyfailed = True
                            ' If numeric value is LT ValuetoTest then audit passes - update the FailedReason accordingly in result
                            If RCTestResult <= ValueToTest Then
                                ' RCTestResult <= Valuetotest so for sure the result resolves to PASS!
                                PassedFailedReason = "Passed: " & RCTestResult
                                ' crit.passed is only ever set to True. No path in this
                                ' function sets it to False.
                                crit.passed = True
                            Else
                                ' RCTestresult > ValueToTest so the most recent result fails
                                PassedFailedReason = "Failed: " & RCTestResult & ", over " & ValueToTest
                            End If
                        End If
                    Else
                        If alreadyfailed = False Then
                            PassedFailedReason = "Could not identify a decimal value from the read codes extension"
                        End If
                    End If
                Else
                    If alreadyfailed = False Then
                        PassedFailedReason = "Failed: recorded more than 15 months before the financial year end"
                        alreadyfailed = True
                    End If
                End If
                ' The debug table must also have a Source column. DoValueAudit reads only
                ' StartDate, Value and ReadCode.
                crit.addEvent(row.Item("ReadCode"), RCTestResultAsDate, row.Item("Value"), row.Item("Source"), PassedFailedReason)
            Next
        End If
        ' Only the value, date, read code and raw value are filled in here. DecimalValue stays
        ' -1 when no recent positive row was found.
        Return result
    End Function

    '' Payment report invoked after event item is clicked in the menu, or payment button pressed
    '''modified 20110207 - rename datatable with incrementing a_
    '''modified 20110414 to excise excess factors - hi_factors no longer exists in EScroSVNew
    Private Sub PaymentReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPayment.Click, BtnPayment.Click
        ' instantiate reports form
        '   instantiate version of the specific report file (.rpt) to be used 
        '               (corresponding to this service)
        ' populate the title of the reportviewer form
        ' set the reportsource property of the reportviewer
        ' set the datasource property of the reporting report
        '       this comes partially from the audittable,
        '       else has to be added to the audittable at the end of the audit
        '       and before the passfail subroutine is called
        ' add refreshable parameters
        ' show report
        Dim payments As New Reports
        Dim paymentsreport As New hi_diabetesPayment

        payments.Text = "EScro SV - Diabetes Management Payment Report"
        payments.CrystalReportViewer1.ReportSource = paymentsreport
        ' The report shows whatever _AuditTable holds when the button is clicked, so the audit
        ' must have run first.
        paymentsreport.SetDataSource(_AuditTable)

        ' These names must match the parameter fields defined in the report file.
        paymentsreport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        paymentsreport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)

        ' The payment amounts are fixed in code here, so changing a rate means changing these
        ' values.
        paymentsreport.ParameterFields("NotOnInsulinFull").CurrentValues.AddValue(50D)
        paymentsreport.ParameterFields("NotOnInsulinLower").CurrentValues.AddValue(25D)
        paymentsreport.ParameterFields("OnInsulinPPFull").CurrentValues.AddValue(50D)
        paymentsreport.ParameterFields("OnInsulinPPLower").CurrentValues.AddValue(25D)
        paymentsreport.ParameterFields("OnInsulinSCFull").CurrentValues.AddValue(50D)
        paymentsreport.ParameterFields("OnInsulinSCLower").CurrentValues.AddValue(25D)
        paymentsreport.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)


        payments.Show()

    End Sub

    Private Sub RegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuRegister.Click, BtnRegister.Click
        ' instantiate reports form
        '   instantiate version of the specific report file (.rpt) to be used 
        '               (corresponding to this service)
        ' populate the title of the reportviewer form
        ' set the reportsource property of the reportviewer
        ' set the datasource property of the reporting report
        '       this comes partially from the audittable,
        '       else has to be added to the audittable at the end of the audit
        '       and before the passfail subroutine is called
        ' add refreshable parameters
        ' show report
        Dim register As New Reports
        Dim registerreport As New hi_DiabetesRegister

        register.Text = "EScro SV Tool - Diabetic Register"
        register.CrystalReportViewer1.ReportSource = registerreport
        registerreport.SetDataSource(_AuditTable)

        registerreport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        registerreport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        registerreport.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        register.Show()
    End Sub

    Public Overrides Sub ResetService()
        MyBase.ResetService()
        ' Base state is reset first, then this service's own totals.
        counts.Reset()
        ' A fresh empty node stops exclusions from the previous run being carried into the
        ' next one.
        Exclusions = New TreeNode()
    End Sub

    Private Sub ReviewReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuReview.Click, btnReviews.Click
        ' instantiate reports form
        '   instantiate version of the specific report file (.rpt) to be used 
        '               (corresponding to this service)
        ' populate the title of the reportviewer form
        ' set the reportsource property of the reportviewer
        ' set the datasource property of the reporting report
        '       this comes partially from the audittable,
        '       else has to be added to the audittable at the end of the audit
        '       and before the passfail subroutine is called
        ' add refreshable parameters
        ' show report

        If Now.Date <> SVToolMain.AuditEnd.Date Then MessageBox.Show("This report will be based on information recorded on or before " & SVToolMain.AuditEnd.ToString("dd MMM yyyy") & " it is recommended that you restart the SV tool and ")
        Dim Reviews As New Reports
        Dim Reviewsreport As New hi_Diabetes_Reviews

        Reviews.Text = "EScro SV Tool - Diabetic Reviews"
        Reviews.CrystalReportViewer1.ReportSource = Reviewsreport
        Reviewsreport.SetDataSource(_AuditTable)

        Reviewsreport.ParameterFields("PracticeName").CurrentValues.AddValue(PracticeName)
        Reviewsreport.ParameterFields("PracticeCode").CurrentValues.AddValue(PracticeCode)
        Reviewsreport.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        ' These review windows follow the system clock, not AuditEnd, which is why the warning
        ' above is shown when the two dates differ.
        Dim startofThisMonth As Date = New Date(Now.Year, Now.Month, 1)
        Reviewsreport.ParameterFields("MonthStart").CurrentValues.AddValue(startofThisMonth)
        ' AddMonths keeps the time of day and clamps the day of the month: run on 31 August,
        ' this gives 28 or 29 February.
        Reviewsreport.ParameterFields("SixMonthStart").CurrentValues.AddValue(Now.AddMonths(-6))
        Reviewsreport.ParameterFields("AnnualStart").CurrentValues.AddValue(Now.AddMonths(-12))

        Reviews.Show()
    End Sub

    Public ReadOnly Property UpliftPercentage() As Decimal
        Get
            ' Decimal.Round uses banker's rounding by default, so 2.345 becomes 2.34 and 2.355
            ' becomes 2.36.
            Return Decimal.Round(UpliftedValue(InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value), 2)
        End Get
    End Property
End Class
