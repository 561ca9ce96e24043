''' <summary>
''' The library's rules the services rest on: how a read-code list resolves a code and filters
''' events, and how FillPatients fills a hand-built service's audit table from RcData.Triggers.
''' </summary>
Public Class ReadCodeRulesTests

    ''' <summary>
    ''' Added as hi_Diabetes_new and hi_DVT add them: an exact code beats a % pattern whichever
    ''' came first ("." is literal), group names compare without case, criteria names come back
    ''' in lower case (hi_MinorInjury compares with "diagnosis").
    ''' </summary>
    <Fact>
    Public Sub ACodeResolvesToItsExactEntryBeforeAPattern()
        Dim codes As New readCodeList
        codes.Add("Ethnicity", "", 0, "9i%", "9S%")
        codes.Add("Ethnicity", "Scottish", 1, "9i21.")
        codes.Add("Smoking", "Never Smoked Tobacco", 1, "1371.")
        codes.Add("Smoking", "", 0, "137%")
        codes.Add("result", "abnormal", 1, "58581")
        codes.Add("result", "normal", 2, "58580")

        Assert.Equal({"Scottish", ""}, {codes.GetDescription("9i21."), codes.GetDescription("9i210")})
        Assert.Equal({1, 0, 0}, {codes.GetFlag("1371."), codes.GetFlag("13710"), codes.GetFlag("137R.")})
        Assert.Equal({"smoking", "result", ""}, {codes.GetCriteriaName("137R."), codes.GetCriteriaName("58581"), codes.GetCriteriaName("9kg..")})
        Assert.Equal({"58580"}, codes.GetReadCodes("Result", 2))
    End Sub

    ''' <summary>
    ''' hi_COPD's kind of list applied to the events as the services apply it (DataTable.Select):
    ''' exact and prefix codes, case kept, a flag narrows a group, and a group without codes (or a
    ''' list without triggers) selects nothing rather than everything.
    ''' </summary>
    <Fact>
    Public Sub FiltersSelectTheirCodesAndAnEmptyGroupNone()
        Dim events As DataTable = New RCData().ReadCodes
        For Each code As String In New String() {"H3...", "H3111", "H31..", "h3...", "8FA1.", "8FA2.", "8IA9."}
            events.Rows.Add("1", code, Today)
        Next
        Dim codes As New readCodeList
        codes.AddTrigger("Chronic obstructive pulmonary disease", 5, "H3...")
        codes.AddTrigger("Chronic bronchitis", 5, "H311%")
        codes.Add("rehab", "Pulmonary rehab commenced", 1, "8FA1.")
        codes.Add("rehab", "Pulmonary rehab completed", 2, "8FA2.")

        Dim selected As Func(Of String, String()) = Function(filter) Array.ConvertAll(events.Select(filter, "ReadCode"), Function(r) CStr(r("ReadCode")))
        Assert.Equal({"H3...", "H3111"}, selected(codes.GetTriggerWhere()))
        Assert.Equal({"8FA2."}, selected(codes.GetWhere("Rehab", 2)))
        Assert.Empty(selected(codes.GetWhere("rehab exclusion")))
        Assert.Empty(selected(New readCodeList().GetTriggerWhere()))
    End Sub

    ''' <summary>
    ''' COPD (a register) leaves deducted patients out and lists an event after AuditEnd under
    ''' Trigger Errors; Minor Injury (item of service) keeps deducted patients and only this
    ''' period's events.
    ''' </summary>
    <Fact>
    Public Sub FillPatientsDropsDeductedPatientsAndListsLateEventsAsErrors()
        Dim form As AltabexMain = NewMainForm("COPD", "MinorInjury")
        form.ShowErrors.Checked = True
        form.InitLocal()
        Dim d As Date = SVToolMain.AuditStart
        AddPatient(form, "1", "H37..", d.AddDays(-100)).Item("IsDeducted") = True
        AddPatient(form, "2", "H37..", SVToolMain.AuditEnd.AddDays(1))
        AddPatient(form, "3", "H37..", d.AddDays(-100))
        AddPatient(form, "4", "9kB0.", d.AddDays(10)).Item("IsDeducted") = True
        AddPatient(form, "5", "9kB0.", d.AddDays(-1))

        form.ExecuteAudit()
        form.finishAuditLocal()

        Dim tree As TreeView = HandBuiltServiceTests.TreeOf(form.COPD.getTab)
        Assert.Equal({"Failed (1)", "Trigger Errors"}, HandBuiltServiceTests.Texts(tree.Nodes))
        Assert.Equal("3", CType(tree.Nodes(0).Nodes(0).Tag, Patient).PatientKey)
        Assert.StartsWith("ReadCode dated after date recorded: Patient2, Test", tree.Nodes(1).Nodes.Cast(Of TreeNode).Single().Text)
        Assert.Equal({0, 1}, {form.MinorInjury.Claims, form.MinorInjury.Fails})
    End Sub

End Class
