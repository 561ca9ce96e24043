' Tests share SVToolMain's Shared state and the main form: no two run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The shared test helper: the main form built as the program builds it, and practice data put
''' into its RcData as the extract loader puts it.
''' </summary>
Public Module Practice

    ''' <summary>
    ''' A new AltabexMain, loaded (ConfigureAvailableServices, settings, run items), with only the
    ''' given service keys ticked (NewMainForm(Nothing) keeps the saved ticks) and the period the
    ''' financial year to the end of the last month (form.SetPeriod(periodEnd, yearEnd) sets
    ''' another, as a month button does). The previous form's services and run state are dropped.
    ''' </summary>
    Public Function NewMainForm(ByVal ParamArray services() As String) As AltabexMain
        If SVToolMain.MainForm IsNot Nothing Then SVToolMain.MainForm.Dispose()
        EnhancedService.Services.Clear()
        SVToolMain.availableServices.Clear()
        SVToolMain.runStarted = False
        SVToolMain.claimCount = 0
        SVToolMain.careString = ""
        SVToolMain.useScreeningEvents = False
        Dim form As New AltabexMain
        form.Show()
        If services IsNot Nothing Then
            For Each s As SVToolMain.ServiceControls In SVToolMain.availableServices
                s.settingsChkBox.Checked = Array.IndexOf(services, s.serviceName) >= 0
            Next
        End If
        form.SetPeriod(Today.AddDays(1 - Today.Day).AddDays(-1), False)
        Return form
    End Function

    ''' <summary>A trigger event of a patient (a Triggers row; a numeric key k gets CHI 1000000000 + k); returns it for further columns.</summary>
    Public Function AddPatient(ByVal form As SVToolMain, ByVal patientKey As String, ByVal readCode As String, ByVal startDate As Date,
                               Optional ByVal dateOfBirth As Date = #1/1/1960#, Optional ByVal sex As String = "F") As DataRow
        Dim t As DataRow = form.RcData.Triggers.NewRow()
        t("PatientKey") = patientKey
        t("CHINumber") = (1000000000L + CLng(Val(patientKey))).ToString("0000000000")
        t("Surname") = "Patient" & patientKey
        t("Forename") = "Test"
        t("DateOfBirth") = dateOfBirth
        t("Sex") = sex
        t("SeenByClinicianCode") = "G1"
        t("RegisteredClinicianCode") = "G1"
        t("IsDeducted") = False
        t("ReadCode") = readCode
        t("EncounterKey") = patientKey & "-" & readCode
        t("StartDate") = startDate
        t("DateRecorded") = startDate
        t("Extension") = ""
        form.RcData.Triggers.Rows.Add(t)
        Return t
    End Function

    ''' <summary>A trigger event, also among the patient's events (the extract loader puts it in both); returns the Triggers row.</summary>
    Public Function Trigger(ByVal form As SVToolMain, ByVal patientKey As String, ByVal readCode As String, ByVal startDate As Date,
                            Optional ByVal value As String = "", Optional ByVal sex As String = "F") As DataRow
        AddEvent(form, patientKey, readCode, startDate, value)
        Return AddPatient(form, patientKey, readCode, startDate, , sex)
    End Function

    ''' <summary>An event of a patient (a ReadCodes row): value is the meaning extension or CR value.</summary>
    Public Sub AddEvent(ByVal form As SVToolMain, ByVal patientKey As String, ByVal readCode As String, ByVal startDate As Date,
                        Optional ByVal value As String = "", Optional ByVal source As String = "Read code")
        form.RcData.ReadCodes.Rows.Add(patientKey, readCode, startDate, startDate, patientKey & "-" & readCode, value, source)
    End Sub

    ''' <summary>A prescription of a patient (a Scripts row).</summary>
    Public Sub AddScript(ByVal form As SVToolMain, ByVal patientKey As String, ByVal bnfCode As String, ByVal drugName As String, ByVal dateIssued As Date)
        form.RcData.Scripts.Rows.Add(patientKey, bnfCode, drugName, dateIssued)
    End Sub

    ''' <summary>Runs test with the kept settings (the registry under HOME) put back as they were after it.</summary>
    Public Sub KeepingSettings(ByVal test As Action)
        Dim saved As New Dictionary(Of String, Object)
        Using key As Microsoft.Win32.RegistryKey = SVToolMain.SettingsKey()
            For Each name As String In key.GetValueNames()
                saved(name) = key.GetValue(name)
            Next
        End Using
        Try
            test()
        Finally
            Using key As Microsoft.Win32.RegistryKey = SVToolMain.SettingsKey()
                For Each name As String In key.GetValueNames()
                    If Not saved.ContainsKey(name) Then key.DeleteValue(name)
                Next
                For Each kept As KeyValuePair(Of String, Object) In saved
                    key.SetValue(kept.Key, kept.Value)
                Next
            End Using
        End Try
    End Sub

End Module
