' Runs a diabetes enhanced-service audit. FillPatients turns diagnosis triggers into one audit row
' per patient. AuditPatient then scores each included patient on sixteen screening items and puts
' them in one of three payment groups. CompleteAudit, Summary and the reports turn the per-group
' counters into pass totals and payment figures, while results also go back into the audit row and
' into a node tree that FullList groups by NodeID. AuditPatient relies on FifteenStart, which only
' FillPatients sets, and ResetService clears the counters and exclusions between runs.
Imports System.Collections.ObjectModel
Imports EScroSVNew.SVToolMain
Imports System.Windows.Forms

Public Class hi_Diabetes_new
    Inherits EScroSVNew.EnhancedService

#Region "New Variables"
    ''' <summary>
    ''' Per-patient payment rates. AddClaim receives ScreeningHigher for 15 or more screening items
    ''' passed and ScreeningLower for 11 to 14. CompleteAudit multiplies each care-type rate by its
    ''' group's patient count, and PaymentReport passes all five rates to the report as parameters.
    ''' </summary>
    Protected Class Payments
        Public Const ScreeningHigher As Decimal = 25
        Public Const ScreeningLower As Decimal = 20

        ''' <summary>
        ''' Paid once per patient counted in NotOnInsulinCounts, which is payment group 1.
        ''' </summary>
        Class NotOnInsulin
            Public Const NoInsulin As Decimal = 35
        End Class

        Class InsulinDependants

            ''' <summary>
            ''' Paid per patient in InsulinFullCareCounts, payment group 2: on insulin with a locus
            ''' of care code of flag 1.
            ''' </summary>
            Class FullCare
                Public Const InsulinFC As Decimal = 55
            End Class

            ''' <summary>
            ''' Paid per patient in InsulinSharedCareCounts, payment group 3: on insulin with any
            ''' other locus of care, or none recorded.
            ''' </summary>
            Class SharedCare
                Public Const InsulinSC As Decimal = 25
            End Class
        End Class
    End Class

#End Region

    ''' <summary>
    ''' The Handles clause of PaymentReport wires both this menu item and the button below to it.
    ''' The Register and Reviews pairs are wired the same way to RegisterReport and ReviewReport.
    ''' </summary>
    Private WithEvents MenuPayment As New System.Windows.Forms.ToolStripMenuItem("Payment")
    Private WithEvents BtnPayment As New Button
    Private WithEvents MenuRegister As New System.Windows.Forms.ToolStripMenuItem("Register")
    Private WithEvents BtnRegister As New Button
    Private WithEvents MenuReview As New System.Windows.Forms.ToolStripMenuItem("Reviews")
    Private WithEvents btnReviews As New Button

    ''' <summary>
    ''' One set of counters per payment group. For each included patient, AuditPatient picks one
    ''' instance, increments Patients once, raises one Scr counter per item passed or exempted, and
    ''' raises exactly one of ScreeningFull, ScreeningPart or ScreeningFail. Those three therefore
    ''' sum to Patients.
    ''' </summary>
    Protected Class DiabetesCounts
        Inherits EScroSVNew.EnhancedService.CountsClass

#Region "Counts groups"

        ''' <summary>
        ''' Raised before any screening is scored. CompleteAudit subtracts each summed Scr counter
        ''' from the summed Patients to get the fail count per criterion, so a Scr counter may only
        ''' rise on a pass or an exemption.
        ''' </summary>
        Public Patients As CountItem = NewCount()

        ''' <summary>
        ''' Set from the final screening score: 15 or more passes is full, 11 to 14 is part, and 10
        ''' or fewer is fail.
        ''' </summary>
        Public ScreeningFull As CountItem = NewCount()
        Public ScreeningPart As CountItem = NewCount()
        Public ScreeningFail As CountItem = NewCount()
        ''' <summary>
        ''' Exemptions count here as passes: smoking cessation for non-smokers, eGFR for patients
        ''' aged 18 or under at year end, foot checks for amputees, and ACE/A2 for albumin stage 1
        ''' or no stage recorded.
        ''' </summary>
        Public ScrEthnicity As CountItem = NewCount()
        Public ScrBMI As CountItem = NewCount()
        Public ScrBloodPressure As CountItem = NewCount()
        Public ScrHbA1c As CountItem = NewCount()
        Public ScrSmokingStatus As CountItem = NewCount()
        Public ScreGFR As CountItem = NewCount()
        Public ScrCholesterol As CountItem = NewCount()
        Public ScrMicroalbumin As CountItem = NewCount()
        ''' <summary>
        ''' ScrFootScreening counts only a full foot pass, where all three parts pass. The Risk,
        ''' Pulse and Sensation counters rise per part, so a patient can raise one of them without
        ''' raising ScrFootScreening.
        ''' </summary>
        Public ScrFootScreening As CountItem = NewCount()
        Public ScrFootRisk As CountItem = NewCount()
        Public ScrFootPulse As CountItem = NewCount()
        Public ScrFootSensation As CountItem = NewCount()
        Public ScrManagementPlan As CountItem = NewCount()
        Public ScrACEorARB As CountItem = NewCount()
        Public ScrAlcohol As CountItem = NewCount()
        Public ScrCurrentTreatment As CountItem = NewCount()
        Public ScrLocusOfCare As CountItem = NewCount()
        Public ScrAlbuminExcretion As CountItem = NewCount()
        Public ScrSmokingCessation As CountItem = NewCount()

        ''' <summary>
        ''' Age-banded counts of diabetes care discussed with a consultant. For each band, the
        ''' _patients field rises at most once per patient and the _total field once per distinct
        ''' qualifying date. A patient aged 15 or under at AuditEnd enters no band.
        ''' </summary>
        Public WithConsultant16to25_patients As CountItem = NewCount()
        Public WithConsultant16to25_total As CountItem = NewCount()
        Public WithConsultant26to35_patients As CountItem = NewCount()
        Public WithConsultant26to35_total As CountItem = NewCount()
        Public WithConsultant36to45_patients As CountItem = NewCount()
        Public WithConsultant36to45_total As CountItem = NewCount()
        Public WithConsultant46to55_patients As CountItem = NewCount()
        Public WithConsultant46to55_total As CountItem = NewCount()
        Public WithConsultant56to65_patients As CountItem = NewCount()
        Public WithConsultant56to65_total As CountItem = NewCount()
        Public WithConsultantOver65_patients As CountItem = NewCount()
        Public WithConsultantOver65_total As CountItem = NewCount()

#End Region
#Region "Count manipulations"
        ''' <summary>
        ''' Patients who earn a screening payment, full plus part passes. Fails are not claims.
        ''' Example: 10 full and 4 part passes give 14.
        ''' </summary>
        Public ReadOnly Property Claims() As Integer
            Get
                Return ScreeningFull.Value + ScreeningPart.Value
            End Get
        End Property

        ''' <summary>
        ''' Cases are tested from top to bottom, so each bound is the top of a band that starts one
        ''' above the previous bound. Example: age 40 misses the first three cases and lands in
        ''' 36to45. Age 65 goes to 56to65 and 66 to Over65. Ages 15 and below, negatives included,
        ''' are ignored.
        ''' </summary>
        Public Sub IncWithConsultant_Patients(ByVal age As Integer)
            Select Case age
                Case Is <= 15 'Do nothing
                Case Is <= 25
                    WithConsultant16to25_patients.Incriment(1)
                Case Is <= 35
                    WithConsultant26to35_patients.Incriment(1)
                Case Is <= 45
                    WithConsultant36to45_patients.Incriment(1)
                Case Is <= 55
                    WithConsultant46to55_patients.Incriment(1)
                Case Is <= 65
                    WithConsultant56to65_patients.Incriment(1)
                Case Else
                    WithConsultantOver65_patients.Incriment(1)
            End Select
        End Sub

        ''' <summary>
        ''' Uses the same banding as IncWithConsultant_Patients, but for the running total.
        ''' AuditPatient calls it for every distinct qualifying date, so a patient with three dated
        ''' discussions adds three here and one to the patients band.
        ''' </summary>
        Public Sub IncWithConsultant_Total(ByVal age As Integer)
            Select Case age
                Case Is <= 15 'Do nothing
                Case Is <= 25
                    WithConsultant16to25_total.Incriment(1)
                Case Is <= 35
                    WithConsultant26to35_total.Incriment(1)
                Case Is <= 45
                    WithConsultant36to45_total.Incriment(1)
                Case Is <= 55
                    WithConsultant46to55_total.Incriment(1)
                Case Is <= 65
                    WithConsultant56to65_total.Incriment(1)
                Case Else
                    WithConsultantOver65_total.Incriment(1)
            End Select
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Read-only sums across the DiabetesCounts instances given to the constructor. It holds those
    ''' instances, not snapshots, so every property reflects increments made later, and Reset clears
    ''' them all.
    ''' </summary>
    Protected Class totalCounts
        Private _DiabetesCountList As DiabetesCounts()

        ''' <summary>
        ''' The ParamArray array is stored as given. With no arguments it is empty and every
        ''' property returns 0.
        ''' </summary>
        Public Sub New(ByVal ParamArray DiabetesCountList As DiabetesCounts())
            _DiabetesCountList = DiabetesCountList
        End Sub

#Region "Count manipulations"

        ''' <summary>
        ''' Sums each group's full plus part passes. CompleteAudit passes this to AddToFinancial as
        ''' the screening claim count.
        ''' </summary>
        Public ReadOnly Property Claims() As Integer
            Get
                Dim ret As Integer
                ' Every property below follows this pattern: start from 0 and add one counter's
                ' Value from each group in turn.
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.Claims
                Next
                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Summed patient count over all groups. CompleteAudit subtracts each summed Scr value from
        ''' it to report failures per criterion.
        ''' </summary>
        Public ReadOnly Property Patients() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.Patients.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScreeningFull() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScreeningFull.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScreeningPart() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScreeningPart.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScreeningFail() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScreeningFail.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrEthnicity() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrEthnicity.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrBMI() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrBMI.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrBloodPressure() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrBloodPressure.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrHbA1c() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrHbA1c.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrSmokingStatus() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrSmokingStatus.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScreGFR() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScreGFR.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrCholesterol() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrCholesterol.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrMicroalbumin() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrMicroalbumin.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrFootScreening() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrFootScreening.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrFootRisk() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrFootRisk.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrFootPulse() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrFootPulse.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrFootSensation() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrFootSensation.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrManagementPlan() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrManagementPlan.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrACEorARB() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrACEorARB.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrAlcohol() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrAlcohol.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrCurrentTreatment() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrCurrentTreatment.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrLocusOfCare() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrLocusOfCare.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrAlbuminExcretion() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrAlbuminExcretion.Value
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property ScrSmokingCessation() As Integer
            Get
                Dim ret As Integer
                For Each cc As DiabetesCounts In _DiabetesCountList
                    ret += cc.ScrSmokingCessation.Value
                Next
                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Resets each stored group instance. These are the same objects as the protected group
        ''' fields, so this clears NotOnInsulinCounts, InsulinFullCareCounts and
        ''' InsulinSharedCareCounts.
        ''' </summary>
        Public Sub Reset()
            For Each cc As DiabetesCounts In _DiabetesCountList
                cc.Reset()
            Next
        End Sub

#End Region

    End Class
    ''' <summary>
    ''' Working record used only by FillPatients to merge several triggers of one patient. It tracks
    ''' the current and earliest diagnosis dates and the chosen read code. updateRow copies them
    ''' into the audit row the record was created with.
    ''' </summary>
    Private Class diabetesPatient
        Public patientKey As String
        ''' <summary>
        ''' Starts at the default date, so the first CurrentDiagnosis assignment fills it too. Later
        ''' assignments leave it alone unless FirstDiagnosis is set directly.
        ''' </summary>
        Private d_FirstDiagnosis As DateTime = Nothing
        Private d_CurrentDiagnosis As Date
        Public diagCode As String
        Public tableRow As DataRow

        ''' <summary>
        ''' The property setters do not touch the row, so this must be called after any change to
        ''' diagCode or the dates. FillPatients calls it after every matching trigger.
        ''' </summary>
        Public Sub updateRow()
            tableRow("Readcode") = diagCode
            tableRow("StartDate") = d_CurrentDiagnosis
            tableRow("FirstDiagnosis") = d_FirstDiagnosis
        End Sub

        Public Property CurrentDiagnosis() As DateTime
            Get
                Return d_CurrentDiagnosis
            End Get
            Set(ByVal value As DateTime)
                ' Only the first assignment seeds the first diagnosis. Example: setting an older
                ' date and then a newer one leaves FirstDiagnosis at the older date while
                ' CurrentDiagnosis moves to the newer.
                If d_FirstDiagnosis = Nothing Then d_FirstDiagnosis = value
                d_CurrentDiagnosis = value
            End Set
        End Property

        Public Property FirstDiagnosis() As DateTime
            Get
                Return d_FirstDiagnosis
            End Get
            Set(ByVal value As DateTime)
                ' Not checked against CurrentDiagnosis. FillPatients only assigns it when a
                ' trigger older than the stored first diagnosis appears.
                d_FirstDiagnosis = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' PreviousResult is set by DoSixMonthAudit to the newest in-window date while it counts
    ''' distinct dates. It keeps the default date when the single-result path decides the item.
    ''' </summary>
    Protected Class SixMonthAuditResult
        Inherits EScroSVNew.EnhancedService.AuditResult
        Public PreviousResult As Date = Nothing
    End Class


    ''' <summary>
    ''' Holds the nodes of patients that AuditPatient leaves out. LocalNodes adds it only when it
    ''' has children, and ResetService replaces it with a new empty node.
    ''' </summary>
    Private Exclusions As New System.Windows.Forms.TreeNode
    ''' <summary>
    ''' The three payment groups. AuditPatient sends every included patient to exactly one of them.
    ''' They must stay declared above counts, because field initialisers run in declaration order
    ''' and counts captures these instances when it is built.
    ''' </summary>
    Protected NotOnInsulinCounts As New DiabetesCounts
    Protected InsulinFullCareCounts As New DiabetesCounts
    Protected InsulinSharedCareCounts As New DiabetesCounts
    ''' <summary>
    ''' Set by FillPatients to 15 months before AuditEnd. Every windowed check in AuditPatient,
    ''' DebugPatient and the six-monthly audits compares against it, so it holds the default date
    ''' until FillPatients has run.
    ''' </summary>
    Private FifteenStart As Date = Nothing
    Private EightStart As Date = Nothing
    Private LocusStart As Date = Nothing
    ''' <summary>
    ''' Totals over the three groups, read by CompleteAudit and Summary and cleared by ResetService.
    ''' </summary>
    Protected counts As New totalCounts(NotOnInsulinCounts, InsulinFullCareCounts, InsulinSharedCareCounts)

    ''' <summary>
    ''' Registers the reports, the insulin script pattern and every read code group the audit
    ''' queries. The group names and flags set here are the keys AuditPatient and DebugPatient pass
    ''' to GetWhere and GetFlag, so renaming a group or changing a flag changes who passes and which
    ''' payment group a patient falls in.
    ''' </summary>
    Public Sub New(AuditTable As System.Data.DataTable)
        MyBase.New(AuditTable, "Diabetes", False)
        _UseScreening = True
        'Setup reports
        AddReportMenuItems(MenuPayment, menuFails, MenuRegister, MenuReview)

        'Setup script codes
        Scripts.Add("060101%", "Insulin")

        'Setup required read codes
        readcodes.AddTrigger("Type 1 diabetes mellitus", 1, "C10E.")
        ' Trigger flags rank the diagnosis codes. When FillPatients meets two triggers for one
        ' patient on the same date, it keeps the code with the lower flag, and AuditPatient treats
        ' any flag 1 trigger as on insulin.
        readcodes.AddTrigger("Type 2 diabetes mellitus", 2, "C10F.")
        readcodes.AddTrigger("Maturity onset diabetes of youth", 3, "C10C.")
        readcodes.AddTrigger("Diabetes mellitus - other", 4, "C10..")
        ' Catch-all trigger with no description or flag. AuditPatient shows the raw read code
        ' whenever GetTriggerDesc returns an empty string.
        readcodes.AddTrigger("C10%")


        ' A resolved code dated after the current diagnosis sets the row's Resolved column. If
        ' that code is also dated before startOfYear, the patient is excluded.
        readcodes.Add("Resolved", "Diabetes Resolved", 0, "21263", "212H.")

        ' Flag 1 puts an insulin-dependent patient in the practice programme group. Flags 2 and 3
        ' both leave PracticeInsulin False, so shared care and hospital care share payment group
        ' 3.
        readcodes.Add("CareTypes", "Practice programme", 1, "66AP.")
        readcodes.Add("CareTypes", "Shared Care", 2, "66AQ.")
        readcodes.Add("CareTypes", "Hospital Care", 3, "66AU.")

        ' A flag 2 treatment code sets OnInsulin in AuditPatient; flag 1 codes leave it unchanged.
        readcodes.Add("Treatment", "On diet only", 1, "66A3.")
        readcodes.Add("Treatment", "On oral treatment", 1, "66A4.")
        readcodes.Add("Treatment", "On non-insulin injectable treatment", 1, "66As.")
        readcodes.Add("Treatment", "On insulin", 2, "66A5.")
        readcodes.Add("Treatment", "On insulin and oral treatment", 2, "66AV.")

        readcodes.Add("Ethnicity", "", 0, "9i%", "9S%")
        readcodes.Add("Ethnicity", "Other British", 1, "9i0..")
        readcodes.Add("Ethnicity", "Irish", 1, "9i1..")
        readcodes.Add("Ethnicity", "Any other White background", 1, "9i2..")
        readcodes.Add("Ethnicity", "Scottish", 1, "9i21.")
        readcodes.Add("Ethnicity", "Any mixed background", 1, "9i6..")
        readcodes.Add("Ethnicity", "Indian", 1, "9i7..")
        readcodes.Add("Ethnicity", "Pakistani", 1, "9i8..")
        readcodes.Add("Ethnicity", "Bangladeshi", 1, "9i9..")
        readcodes.Add("Ethnicity", "Any other Asian background", 1, "9iA..")
        readcodes.Add("Ethnicity", "Caribbean", 1, "9iB..")
        readcodes.Add("Ethnicity", "African", 1, "9iC..")
        readcodes.Add("Ethnicity", "Any other Black background", 1, "9iD..")
        readcodes.Add("Ethnicity", "Chinese", 1, "9iE..")
        readcodes.Add("Ethnicity", "Any other Ethnic background", 1, "9iF..")
        readcodes.Add("Ethnicity", "Ethnic category not stated", 1, "9iG..")
        readcodes.Add("Height", "", 0, "229..")
        readcodes.Add("Weight", "", 0, "22A..")
        readcodes.Add("BMI", "", 0, "22K%")

        readcodes.Add("BP", "", 1, "2469.")
        readcodes.Add("BP", "", 2, "246A.")
        readcodes.Add("HbA1c", "", 0, "42W..", "42c..")
        readcodes.Add("HbA1c", "", 1, "42W5.")

        ' Flag 1 codes mean the patient does not smoke and is exempt from cessation advice. Flag
        ' 0, which the catch-all 137% entry also carries, means cessation advice is required.
        readcodes.Add("Smoking", "Current Smoker", 0, "137R.")
        readcodes.Add("Smoking", "Never Smoked Tobacco", 1, "1371.")
        readcodes.Add("Smoking", "Ex Smoker", 1, "137S.")
        readcodes.Add("Smoking", "Ex-trivial Smoker", 1, "1377.")
        readcodes.Add("Smoking", "Ex-light Smoker", 1, "1378.")
        readcodes.Add("Smoking", "Ex-moderate Smoker", 1, "1379.")
        readcodes.Add("Smoking", "Ex-heavy Smoker", 1, "137A.")
        readcodes.Add("Smoking", "Ex-very heavy Smoker", 1, "137B.")
        readcodes.Add("Smoking", "Stopped Smoking", 1, "137K.")
        readcodes.Add("Smoking", "Current non-smoker", 1, "137L.")
        readcodes.Add("Smoking", "", 0, "137%")
        readcodes.Add("SmokeCess", "", 0, "8CAL.")

        readcodes.Add("eGFR", "", 0, "451F.", "451E.")
        CareValues.Add("eGFR", "451F.")
        readcodes.Add("TotChol", "", 0, "44PH.", "44P..", "44OE.", "44PJ.", "44PK.")
        CareValues.Add("Tot Chol", "44PH.")

        ' Any of these codes on record, at any date, exempts the patient from all three foot
        ' checks.
        readcodes.Add("Amputation", "", 0, "7L062", "7L064", "7L07.", "2G42.", "2G44.", "2G46.", "2G43.", "2G45.", "2G47.")
        readcodes.Add("FootPulse", "", 0, "24EB.", "24EA.", "24FB.", "24FA.", "24EF.", "24EE.", "24FF.", "24FE.")
        readcodes.Add("FootSens", "", 0, "29BB.", "29B9.", "29BC.", "29BA.")
        readcodes.Add("FootRisk", "", 0, "2G5E.", "2G5F.", "2G5G.", "2G5H.", "2G5e.")
        readcodes.Add("FootRisk", "", 0, "2G5I.", "2G5J.", "2G5K.", "2G5L.", "2G5d.")

        ' A flag 1 result passes urinary microalbumin anywhere in the 15-month window. A flag 2
        ' result counts only when dated in the 42 days up to AuditEnd, and only when AuditEnd is
        ' the year end.
        readcodes.Add("UrinMicro", "", 1, "46N4.", "46TC.", "46TD.", "44lD.")
        readcodes.Add("UrinMicro", "", 2, "4674.", "4675.", "4676.", "4678.")
        ' The flag becomes AlbuminStage: 1 exempts ACE/A2, while 2 and 3 require it. Flag 3 alone also
        ' passes urinary microalbumin.
        readcodes.Add("Albumin", "Urine Protein Normal", 1, "46N1.")
        readcodes.Add("Albumin", "Microalbuminuria", 2, "R1103", "C10EL", "C10FM")
        readcodes.Add("Albumin", "Albuminuria", 3, "R1100", "R110.", "R110z", "C10EK", "C10FL", "K190X", "Kyu5G", "K08yA")

        readcodes.Add("ACE/A2", "ACE inhibitor prophylaxis", 0, "8B6B.")
        readcodes.Add("ACE/A2", "Angiotensin II antagonist prophylaxis", 0, "8B6E.")

        ' Reasons for not using each drug. Without an in-window prescription, the ACE/A2 item
        ' passes only when both the ACEnot and the A2not groups have a code dated from
        ' FifteenStart to AuditEnd.
        readcodes.Add("ACEnot", "contraindicated", 0, "8I28.")
        readcodes.Add("ACEnot", "declined", 0, "8I3D.")
        readcodes.Add("ACEnot", "causing adverse effects", 0, "U60C4", "8I74.", "14LM.", "ZV14D", "TJC77", "TJC78", "TJC79")
        readcodes.Add("A2not", "contraindicated", 0, "8I2H.")
        readcodes.Add("A2not", "declined", 0, "8I3P.")
        readcodes.Add("A2not", "causing adverse effects", 0, "U60CB", "8I75.", "14LN.", "ZV14E")

        readcodes.Add("ManPlan", "", 0, "66AR.")
        readcodes.Add("Alcohol", "", 0, "136%")

        ' Consultant discussion codes. AuditPatient also requires the row's Value text to contain
        ' "diabetes" before counting one.
        readcodes.Add("discussed", "", 0, "6719.")

        'Setup buttons
        BtnPayment.Text = "Payment"
        BtnRegister.Text = "Register"
        btnReviews.Text = "Reviews"
        Me.AddReportButtons(BtnPayment, BtnFails, BtnRegister, btnReviews)

    End Sub

    ''' <summary>
    ''' Scores one trigger row and returns whether the patient is included. Patients under 16 at
    ''' year end, or resolved before startOfYear, go to the exclusion tree. Included patients get a
    ''' payment group, a score of up to 16 screening items, a claim at the higher or lower rate,
    ''' next appointment and last seen dates, and a node whose ID is stored in NodeID for FullList.
    ''' </summary>
    Protected Overrides Function AuditPatient(ByVal pInfo As EScroSVNew.TreeInfo, ByVal StartDate As Date, ByVal Trigger As String, ByVal PatientRow As DataRow) As Boolean
        Dim pRow As AuditData.DiabetesPatientsRow = PatientRow
        Dim inc As Boolean = True
        Dim pNode As System.Windows.Forms.TreeNode
        Dim ret As EScroSVNew.EnhancedService.AuditResult
        Dim patient As DiabetesCounts = Nothing
        Dim diags() As DataRow
        Dim diag As DataRow
        Dim FirstDiagnosis As Date = Nothing
        Dim Diagnosis As String = ""
        Dim LastSeenOn As Date
        ' Starts two years ahead as a ceiling. Each recorded result lowers it to that result's due
        ' date (6 or 12 months later) if earlier, and each missing result drops it to a month ago,
        ' so the earliest due item wins.
        Dim NextResultDate As Date = Now.AddYears(2).Date
        Dim AlbuminStage As Integer
        Dim OnInsulin As Boolean = False
        Dim PracticeInsulin As Boolean = False
        ' Counts items passed or exempted. Sixteen separate items can add to it, and the
        ' thresholds near the end turn it into a full pass, a lower pass or a fail.
        Dim screeningPassed As Integer = 0

#Region "Check age for entry into the audit"
        ' ageEnd, the age at AuditEnd, chooses the consultant discussion age band. ageEOY, the age
        ' at endOfYear, decides entry and the eGFR exemption.
        Dim ageEnd As Integer = GetAge(pInfo.DateOfBirth, AuditEnd)
        Dim ageEOY As Integer = GetAge(pRow.DateOfBirth, endOfYear)
        ' The earliest trigger date that FillPatients merged for this patient. StartDate is the
        ' current, newest diagnosis.
        FirstDiagnosis = CDate(PatientRow("FirstDiagnosis")).Date
        Dim breakdown As Boolean = False

        ' A patient first diagnosed this year, or turning 16 this year as set below, is passed to
        ' DoSixMonthAudit as NewThisYear. One in-window result then passes each six-monthly item
        ' instead of two.
        If FirstDiagnosis >= startOfYear Then breakdown = True
#End Region
#Region "Information gathering: patient object, diagnosis, insulin scripts"
        pNode = New Windows.Forms.TreeNode
        pNode.Tag = pInfo

        ' Both tables are loaded once and reused by every criterion below.
        Dim PatientsReadcodes As DataTable = GetPatientsReadcodes(pInfo.PatientKey)
        Dim PatientsScripts As DataTable = GetPatientsScripts(pInfo.PatientKey)

        Diagnosis = readcodes.GetTriggerDesc(pRow.Readcode)
        If Diagnosis = "" Then Diagnosis = pRow.Readcode

        ' When the current trigger is also the first, the tooltip shows only the read code.
        ' Otherwise it also gives the first diagnosis date.
        If FirstDiagnosis = StartDate Then
            addNode(pNode, Nothing, StartDate.ToString("dd/MM/yyyy") & " - " & Diagnosis, "Read code: " & pRow.Readcode, "Diabetes diagnosis", Drawing.Color.DarkGray, Nothing)
        Else
            addNode(pNode, Nothing, StartDate.ToString("dd/MM/yyyy") & " - " & Diagnosis, "Originally diagnosed with diabetes on " & FirstDiagnosis.ToString("dd/MM/yyyy") & Chr(13) & Chr(10) & "Read code: " & pRow.Readcode, "Diabetes diagnosis", Drawing.Color.DarkGray, Nothing)
        End If

#Region "Stop patients less than 16 at EOY and include those who are 16 at EOY regardless of FirstDiagnosis"
        If ageEOY < 16 Then
            'Don't allow kids younger than 16 at the end of the year into the audit
            inc = False
            addNode(pNode, Nothing, "This patient will not be 16 by the end of the current financial year", "", "", Drawing.Color.DarkGray, Nothing)
        End If
        If ageEOY = 16 Then breakdown = True
#End Region 'If patient will be aged 16 at EOY then include for breakdown.

#End Region
#Region "Insulin & Resolved tests"
        'Check to see if the patient is on insulin
        diags = PatientsScripts.Select(Scripts.ScriptQuery("Insulin"), "DateIssued DESC")
        ' Scripts are sorted newest first, so only the latest insulin script is checked. It sets
        ' OnInsulin when issued within six months before AuditEnd. The treatment code and a flag 1
        ' trigger can also set OnInsulin below, and nothing in this method clears it.
        If diags.Length > 0 Then
            'Check for on insulin within the last 6 months
            Select Case CDate(diags(0)("DateIssued"))
                Case Is >= AuditEnd.AddMonths(-6) : OnInsulin = True
            End Select
        End If

        'Check if the patient as a resolution of diabetes code
        diags = PatientsReadcodes.Select(readcodes.GetWhere("Resolved"), "StartDate DESC")
        Dim ResolvedDate As Date = Nothing
        ' Rows are newest first, so the first code dated after the current diagnosis is the latest
        ' resolution, and Exit For ignores any older ones. Codes dated on or before the diagnosis
        ' never match. A patient resolved within the current year stays included but is flagged
        ' Resolved.
        For Each diag In diags
            Select Case CDate(diag("StartDate")).Date
                Case Is > StartDate
                    ResolvedDate = CDate(diag("StartDate")).Date
                    addNode(pNode, Nothing, ResolvedDate.ToString("dd/MM/yyyy") & " - Diabetes Resolved", "Read code: " & diag("ReadCode"), "Diabetes Resolved", Drawing.Color.DarkGray, Nothing)
                    'Do not include for Audit of diabetes resolved patient in previous years
                    If ResolvedDate < startOfYear Then inc = False
                    'Record the diagnosis flag needed for financial reporting.
                    PatientRow("Resolved") = True
                    Exit For
            End Select
        Next
#End Region
#Region "set up readcode variables and patient ethnicity"

        'get treatment
        ret = DoExistsAudit("Current Treatment", Nothing, PatientsReadcodes, readcodes.GetWhere("Treatment"), False)
        ' This look-up passes no tree node, so it only fills CurrentTreatment and may set
        ' OnInsulin. The treatment screening item is scored separately further down.
        If ret.ReadCode = "" Then
            PatientRow("CurrentTreatment") = "Not recorded"
        Else
            PatientRow("CurrentTreatment") = readcodes.GetDescription(ret.ReadCode)
            Select Case readcodes.GetFlag(ret.ReadCode)
                Case 2 : OnInsulin = True
            End Select
        End If

        'Get locus of care
        ret = DoExistsAudit("Locus of care", Nothing, PatientsReadcodes, readcodes.GetWhere("CareTypes"), False)
        ' Read here only to choose the care group. Flag 3, or no code at all, leaves
        ' PracticeInsulin False, so an insulin patient without a practice programme code goes to
        ' shared care. LocusOfCareFlag is stored so FullList can repeat the same split, with 0
        ' meaning not recorded.
        If ret.ReadCode = "" Then
            PatientRow("LocusOfCare") = "Not recorded"
            PatientRow("LocusOfCareFlag") = 0
        Else
            PatientRow("LocusOfCare") = readcodes.GetDescription(ret.ReadCode)
            Select Case readcodes.GetFlag(ret.ReadCode)
                Case 1 : PracticeInsulin = True
                Case 2 : PracticeInsulin = False
            End Select
            PatientRow("LocusOfCareFlag") = readcodes.GetFlag(ret.ReadCode)

        End If
#End Region
        ' A flag 1 trigger forces insulin status regardless of scripts or treatment codes.
        If readcodes.IsTrigger(pRow.Readcode, 1) Then OnInsulin = True

        'Set the initital values for the row.
        PatientRow("Type") = Diagnosis
        PatientRow("Included") = inc
        PatientRow("OnInsulin") = OnInsulin

        ' On insulin with a practice programme locus gives group 2, on insulin otherwise gives
        ' group 3, and not on insulin gives group 1. ClaimGroup is the label later passed to
        ' AddClaim.
        If inc Then
            Dim ClaimGroup As String = ""
            'Increase the payment group total
            If OnInsulin Then
                If PracticeInsulin Then
                    patient = InsulinFullCareCounts
                    PatientRow("PaymentGroup") = 2
                    ClaimGroup = "Insulin dependant (practice programme)"
                Else
                    patient = InsulinSharedCareCounts
                    PatientRow("PaymentGroup") = 3
                    ClaimGroup = "Insulin dependant (shared care programme)"
                End If
            Else
                patient = NotOnInsulinCounts
                PatientRow("PaymentGroup") = 1
                ClaimGroup = "Diabetic not on insulin"
            End If

            'Increase the patient count for that group
            patient.Patients.Incriment(1)

            'Discussion with consultant
            diags = PatientsReadcodes.Select(readcodes.GetWhere("Discussed"), "StartDate DESC")


            ' Rows are newest first, so entries on the same date sit together and previousDate
            ' skips repeats. previousDate is updated on every row, including rows outside the
            ' year. An entry counts only if it is dated from startOfYear to AuditEnd and its Value
            ' mentions diabetes in any letter case. Example: two qualifying rows on one day and
            ' one on another give one patient count and two totals in the same age band.
            If diags.Length > 0 Then
                Dim nodeCollection As Collection(Of System.Windows.Forms.TreeNode)
                nodeCollection = New Collection(Of System.Windows.Forms.TreeNode)
                Dim previousDate As DateTime = Nothing, hasIncremented As Boolean = False
                Dim auditdate As DateTime
                For Each row As DataRow In diags
                    auditdate = CDate(row("StartDate")).Date
                    Dim readcodeDesc As String = row("Value").ToString()
                    ' Check that the date is in the current year, the entry is about diabetes and it is not on the same date as the last one.
                    If auditdate >= startOfYear And auditdate <= AuditEnd And readcodeDesc.ToLower.Contains("diabetes") And Not auditdate = previousDate Then
                        Dim diag_Date As New System.Windows.Forms.TreeNode(auditdate.ToString("dd/MM/yyyy") & " - Diabetes care discussed with consultant")
                        Dim pInfoD As EScroSVNew.TreeInfo = pInfo.Clone()
                        pInfoD.ToolTipText = "Read code: " & row("ReadCode")
                        pInfoD.ToolTipTitle = "Diabetes care discussed with consultant"
                        diag_Date.Tag = pInfoD
                        diag_Date.ForeColor = System.Drawing.Color.DarkGray
                        nodeCollection.Add(diag_Date)
                        ' hasIncremented lets the per-patient band count rise only on the first
                        ' qualifying date, while the total rises for every distinct date.
                        If Not hasIncremented Then
                            'This is the first record dated in the audit period so now counts as complete for the patient task.
                            patient.IncWithConsultant_Patients(ageEnd)
                        End If
                        patient.IncWithConsultant_Total(ageEnd)
                        hasIncremented = True
                    End If
                    previousDate = auditdate
                Next

                ' A single date is added as a direct child of the patient node. Two or more are
                ' grouped under one expandable node.
                If nodeCollection.Count > 0 Then
                    If nodeCollection.Count = 1 Then
                        pNode.Nodes.Add(nodeCollection.Item(0))
                    Else
                        Dim diag_node As System.Windows.Forms.TreeNode = addNode(pNode, Nothing, "Diabetes care discussed with consultant", "Expand for a list of all dates this was recorded during the current financial year", "Diabetes care discussed with consultant", Drawing.Color.DarkGray, Nothing)

                        For Each nodeToAdd As System.Windows.Forms.TreeNode In nodeCollection
                            diag_node.Nodes.Add(nodeToAdd)
                        Next

                    End If
                End If
            End If

            addNode(pNode, 0, "Screening Criteria", "", "", Drawing.Color.Blue, Nothing)

            'Screening items
#Region "Audit - Screening criteria"
            '#1 Ethnicity
            ret = DoExistsAudit("Ethnicity", pNode, PatientsReadcodes, readcodes.GetWhere("Ethnicity"), True)
            ' Ethnicity is checked with no date window; a code at any date counts.
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_Ethnicity") = "Pass"
                patient.ScrEthnicity.Incriment(1)
            Else
                AddFail("Screening: Ethnicity", ret.FailReason, PatientRow)
                PatientRow("Scr_Ethnicity") = "Fail"
            End If

            '#2 BMI 6 monthly
            '#3 BP 6 monthly
            '#4 HbA1c 6 monthly
            '#12 Treatment 6 monthly (does not need to be received only passed)
            Dim r_6MthAudit As SixMonthAuditResult
            ' The three six-monthly items share one pattern. With no result, the next appointment
            ' is due at once. A found result competes for Last_Seen_On and, if earliest, sets the
            ' next appointment six months on. Pass or fail then sets the row column, the group
            ' counter and the fail list.
            r_6MthAudit = DoSixMonthAudit("BMI", pNode, PatientsReadcodes, readcodes.GetWhere("BMI"), breakdown)
            ' ResultDate keeps the default date only when no matching row exists at all. An
            ' out-of-window result still has a date and still moves the next appointment.
            If r_6MthAudit.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If r_6MthAudit.ResultDate > LastSeenOn Then LastSeenOn = r_6MthAudit.ResultDate
                PatientRow("Last_BMI") = r_6MthAudit.ResultDate
                If r_6MthAudit.ResultDate.AddMonths(6) < NextResultDate Then NextResultDate = r_6MthAudit.ResultDate.AddMonths(6)
            End If
            If r_6MthAudit.pass Then
                screeningPassed += 1
                PatientRow("Scr_BMI") = "Pass"
                patient.ScrBMI.Incriment(1)
            Else
                AddFail("Screening: BMI", r_6MthAudit.FailReason, PatientRow)
                PatientRow("Scr_BMI") = "Fail"
            End If
            'BP
            r_6MthAudit = DoSixMonthAudit("Blood Pressure", pNode, PatientsReadcodes, readcodes.GetWhere("BP"), breakdown)
            If r_6MthAudit.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If r_6MthAudit.ResultDate > LastSeenOn Then LastSeenOn = r_6MthAudit.ResultDate
                PatientRow("Last_BP") = r_6MthAudit.ResultDate
                If r_6MthAudit.ResultDate.AddMonths(6) < NextResultDate Then NextResultDate = r_6MthAudit.ResultDate.AddMonths(6)
            End If
            If r_6MthAudit.pass Then
                screeningPassed += 1
                PatientRow("Scr_BP") = "Pass"
                patient.ScrBloodPressure.Incriment(1)
            Else
                AddFail("Screening: Blood Pressure", r_6MthAudit.FailReason, PatientRow)
                PatientRow("Scr_BP") = "Fail"
            End If
            'HbA1c
            r_6MthAudit = DoSixMonthAudit("HbA1c", pNode, PatientsReadcodes, readcodes.GetWhere("HbA1c"), breakdown)
            If r_6MthAudit.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If r_6MthAudit.ResultDate > LastSeenOn Then LastSeenOn = r_6MthAudit.ResultDate
                PatientRow("Last_HbA1c") = r_6MthAudit.ResultDate
                If r_6MthAudit.ResultDate.AddMonths(6) < NextResultDate Then NextResultDate = r_6MthAudit.ResultDate.AddMonths(6)
            End If
            If r_6MthAudit.pass Then
                screeningPassed += 1
                PatientRow("Scr_HbA1c") = "Pass"
                patient.ScrHbA1c.Incriment(1)
            Else
                AddFail("Screening: HbA1c", r_6MthAudit.FailReason, PatientRow)
                PatientRow("Scr_HbA1c") = "Fail"
            End If
            'Treatment
            r_6MthAudit = DoSixMonthAudit("Current Treatment", pNode, PatientsReadcodes, readcodes.GetWhere("Treatment"), breakdown, False, True)
            ' Current treatment uses the six-monthly rule and shows read code descriptions, but
            ' its date feeds neither the next appointment nor Last_Seen_On. A fail is filed under
            ' Management, not Screening.
            If r_6MthAudit.pass Then
                screeningPassed += 1
                PatientRow("Scr_CurrentTreatment") = "Pass"
                patient.ScrCurrentTreatment.Incriment(1)
            Else
                AddFail("Management: Current Treatment", r_6MthAudit.FailReason, PatientRow)
                PatientRow("Scr_CurrentTreatment") = "Fail"
            End If
            'LOC criteria #5
            ret = DoDateAudit("Locus of care", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("CareTypes"), True, True)
            ' Locus of care must be recorded from FifteenStart to AuditEnd. It is scored apart
            ' from the undated grouping look-up above, so a patient can be grouped by an older
            ' code yet fail this item.
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_LocusOfCare") = "Pass"
                patient.ScrLocusOfCare.Incriment(1)
            Else
                AddFail("Screening: Locus of care", ret.FailReason, PatientRow)
                PatientRow("Scr_LocusOfCare") = "Fail"
            End If
            'SmokingStatus criteria #6
            ret = DoDateAudit("Smoking Status", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("Smoking"), True, True)
            ' Annual items use the same date pattern as the six-monthly ones, with a 12-month
            ' interval for the next appointment.
            If ret.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                PatientRow("Last_SmokingStatus") = ret.ResultDate
                If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
            End If
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_SmokingStatus") = "Pass"
                patient.ScrSmokingStatus.Incriment(1)
            Else
                AddFail("Screening: Smoking Status", ret.FailReason, PatientRow)
                PatientRow("Scr_SmokingStatus") = "Fail"
            End If


            ' Smoke stays 0 when no smoking status is found, so an unknown status is handled like
            ' a current smoker and cessation advice is required.
            Dim Smoke As Integer = 0
            If Not ret.ReadCode = "" Then
                Smoke = readcodes.GetFlag(ret.ReadCode)
            End If
            'Smoking cessation advice if the patient is a current smoker or the status is unknown
            If Smoke = 0 Then
                ' Cessation advice has its own 15-month window and is scored as a normal annual
                ' item, including its effect on the next appointment.
                ret = DoDateAudit("Smoking Cessation Advice", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("SmokeCess"), False, True)

                If ret.ResultDate = Nothing Then
                    NextResultDate = Now.AddMonths(-1)
                Else
                    If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                    PatientRow("Last_SmokingCessation") = ret.ResultDate
                    If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
                End If
                If ret.pass Then
                    screeningPassed += 1
                    patient.ScrSmokingCessation.Incriment(1)
                    PatientRow("Scr_SmokingCessation") = "Pass"
                Else
                    AddFail("Screening: Smoking Cessation Advice", ret.FailReason, PatientRow)
                    PatientRow("Scr_SmokingCessation") = "Fail"
                End If
            Else
                ' A non-smoker is exempt. The item is shown as not required, counted in
                ' ScrSmokingCessation and added to screeningPassed, so it still counts toward the
                ' thresholds.
                PatientRow("Exclude_Smoking") = True
                Dim Description As String, Comment As String
                If ret.ReadCode = "" Then
                    Description = "smoking status not recorded"
                    Comment = "If smoking status is recorded and is not never smoked or ex-smoker then smoking cessation advice will be required"
                Else
                    Description = readcodes.GetDescription(ret.ReadCode)
                    Comment = "Read code: " & ret.ReadCode
                End If
                addNode(pNode, 12, "Smoking Cessation Advice not required: " & Description, Comment, "Smoking Cessation Advice", Drawing.Color.DarkGray, Nothing)
                patient.ScrSmokingCessation.Incriment(1)
                screeningPassed += 1
                PatientRow("Scr_SmokingCessation") = "Pass"
            End If

            'eGFR  - Circulated version #9
            If ageEOY <= 18 Then
                ' Patients aged 18 or under at endOfYear pass eGFR without a result, and the item
                ' adds nothing to the next appointment or last seen dates.
                addNode(pNode, 12, "eGFR not required", "eGFR is not required for patients who are aged 16 to 18 at the end of the financial year", "eGFR", Drawing.Color.DarkGray, Nothing)
                PatientRow("Scr_eGFR") = "Pass"
                patient.ScreGFR.Incriment(1)
                screeningPassed += 1
            Else
                ret = DoDateAudit("eGFR", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("eGFR"), False, True)
                If ret.ResultDate = Nothing Then
                    NextResultDate = Now.AddMonths(-1)
                Else
                    If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                    PatientRow("Last_eGFR") = ret.ResultDate
                    If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
                End If
                If ret.pass Then
                    screeningPassed += 1
                    PatientRow("Scr_eGFR") = "Pass"
                    patient.ScreGFR.Incriment(1)
                Else
                    PatientRow("Scr_eGFR") = "Fail"
                    AddFail("Screening: eGFR", ret.FailReason, PatientRow)
                End If
            End If

            'Total Cholesterol
            ret = DoDateAudit("Total Cholesterol", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("TotChol"), False, True)
            If ret.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                PatientRow("Last_Cholesterol") = ret.ResultDate
                If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
            End If
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_Cholesterol") = "Pass"
                patient.ScrCholesterol.Incriment(1)
            Else
                PatientRow("Scr_Cholesterol") = "Fail"
                AddFail("Screening: Total Cholesterol", ret.FailReason, PatientRow)
            End If

            'Urinary Microalbumin
            Dim screeningURM As Integer = screeningPassed
            'Urinary microalbumin criteria #10
            'Pass if urine protein test exists
            ret = DoDateAudit("Microalbumin Result", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("UrinMicro", 1), False, False)
            ' screeningURM holds the score from before this item, so comparing against it
            ' afterwards shows whether any route below added a pass. The routes run in order and
            ' the first success stops the rest: a flag 1 urine result in the window, then an
            ' albuminuria (flag 3) code in the window, then a flag 2 result in the last 42 days
            ' when AuditEnd is the year end.
            If ret.pass Then
                screeningPassed += 1
            Else
                'Pass if albuminuria is recorded
                ret = DoDateAudit("Microalbumin Result", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("Albumin", 3), False, False)
                If ret.pass Then
                    screeningPassed += 1
                Else
                    'Pass if a urine protein test was recorded in the last 6 weeks of the financial year
                    If AuditEnd = endOfYear Then
                        ' Rows are newest first. The first row inside the 42 days up to AuditEnd
                        ' adds one pass and a green node. Example: at a year-end AuditEnd, a
                        ' result 30 days earlier passes and one 50 days earlier does not.
                        diags = PatientsReadcodes.Select(readcodes.GetWhere("UrinMicro", 2), "Startdate DESC")
                        For Each diag In diags
                            Dim DiagDate As Date = CDate(diag("StartDate")).Date
                            If DiagDate >= AuditEnd.AddDays(-42) And DiagDate <= AuditEnd Then
                                addNode(pNode, 12, DiagDate.ToString("dd/MM/yyyy") & " Microalbumin Result", "Read code: " & diag("ReadCode"), "Microalbumin Result", Drawing.Color.DarkGreen, Nothing)
                                screeningPassed += 1
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            'If none of the 3 tests passed then fail for a general urinary microalbumin result
            If screeningURM = screeningPassed Then
                ' Reached only when no route passed. This combined query over flag 1 urine results
                ' and albuminuria codes runs DoDateAudit again to build the fail node and
                ' FailReason.
                ret = DoDateAudit("Urinary Microalbumin Result", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere(New EScroSVNew.readCodeList.ReadCodeQueryParameter("UrinMicro", 1), New EScroSVNew.readCodeList.ReadCodeQueryParameter(readcodes.GetWhere("Albumin", 3))), False, True)
                AddFail("Screening: Urinary Microalbumin Result", ret.FailReason, PatientRow)
                PatientRow("Scr_UM") = "Fail"
            Else
                PatientRow("Scr_UM") = "Pass"
                patient.ScrMicroalbumin.Incriment(1)
            End If
            'Foot Screening
            'Not required for amputees
            If PatientsReadcodes.Select(readcodes.GetWhere("Amputation")).Length > 0 Then
                addNode(pNode, 12, "Amputee, foot screening not required", "", "", Drawing.Color.DarkGray, Nothing)
                PatientRow("Scr_Feet") = "Pass"
                screeningPassed += 1
                patient.ScrFootScreening.Incriment(1)
                patient.ScrFootRisk.Incriment(1)
                patient.ScrFootPulse.Incriment(1)
                patient.ScrFootSensation.Incriment(1)
                PatientRow("Exclude_FootScreen") = True
            Else
                Dim footNode As System.Windows.Forms.TreeNode
                ' footNode groups the three foot checks. It gets its own TreeInfo clone so its
                ' tooltip can differ from the patient node's.
                footNode = pNode.Nodes.Add("Foot Screening")
                Dim pInfo2 As EScroSVNew.TreeInfo = pInfo.Clone()
                footNode.Tag = pInfo2
                Dim FailReason As String = ""
                Dim pulse_count As Integer = 0
                Dim footNodeDate As Date = Nothing
                'Foot Pulses
                ret = DoDateAudit("Foot pulses", FifteenStart, AuditEnd, footNode, PatientsReadcodes, readcodes.GetWhere("FootPulse"), False, True)
                footNodeDate = ret.ResultDate
                If ret.pass Then
                    pulse_count += 1
                    patient.ScrFootPulse.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot pulses", ret.FailReason, PatientRow)
                    ' FailReason gathers the names of failed parts, one per line, for the foot
                    ' node tooltip.
                    FailReason &= If(FailReason = "", "", Chr(13) & Chr(10)) & "Foot pulses"
                End If
                'Foot Sensation
                ret = DoDateAudit("Foot sensation", FifteenStart, AuditEnd, footNode, PatientsReadcodes, readcodes.GetWhere("FootSens"), False, True)
                ' footNodeDate tracks the latest date of the three parts. A part with no result
                ' cannot move it, and the first dated part seeds it.
                If footNodeDate = Nothing Or ret.ResultDate > footNodeDate Then footNodeDate = ret.ResultDate
                If ret.pass Then
                    pulse_count += 1
                    patient.ScrFootSensation.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot sensation", ret.FailReason, PatientRow)
                    FailReason &= If(FailReason = "", "", Chr(13) & Chr(10)) & "Foot sensation"

                End If
                'Foot Risk Status
                ret = DoDateAudit("Foot risk status", FifteenStart, AuditEnd, footNode, PatientsReadcodes, readcodes.GetWhere("FootRisk"), False, True)
                If footNodeDate = Nothing Or ret.ResultDate > footNodeDate Then footNodeDate = ret.ResultDate
                If ret.pass Then
                    pulse_count += 1
                    patient.ScrFootRisk.Incriment(1)
                Else
                    AddFail("Screening: Foot screening: Foot risk status", ret.FailReason, PatientRow)
                    FailReason &= If(FailReason = "", "", Chr(13) & Chr(10)) & "Foot risk status"
                End If
                ' The latest foot date drives the next appointment and last seen dates, so one
                ' recent part pushes the appointment out even if the other parts are older.
                If footNodeDate = Nothing Then
                    NextResultDate = Now.AddMonths(-1)
                Else
                    If footNodeDate > LastSeenOn Then LastSeenOn = footNodeDate
                    PatientRow("Last_FootScreen") = footNodeDate
                    If footNodeDate.AddMonths(12) < NextResultDate Then NextResultDate = footNodeDate.AddMonths(12)
                End If

                ' All three parts must pass. Only then do ScrFootScreening and screeningPassed
                ' rise; the part counters have already been raised above.
                If pulse_count = 3 Then
                    'Passed 
                    footNode.ImageIndex = 12
                    footNode.SelectedImageIndex = 12
                    footNode.ForeColor = Drawing.Color.DarkGreen
                    screeningPassed += 1
                    PatientRow("Scr_Feet") = "Pass"
                    patient.ScrFootScreening.Incriment(1)
                Else
                    footNode.ImageIndex = 13
                    footNode.SelectedImageIndex = 13
                    footNode.ForeColor = Drawing.Color.Red
                    PatientRow("Scr_Feet") = "Fail"
                End If
                ' Reads the first three children of footNode. footNode must hold at least three
                ' child nodes by now, or the index throws.
                pInfo2.ToolTipText = footNode.Nodes(0).Text & Chr(13) & Chr(10) & footNode.Nodes(1).Text & Chr(13) & Chr(10) & footNode.Nodes(2).Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Expand for details"
                pInfo2.ToolTipTitle = "Foot screening"
                If FailReason = "" Then
                    footNode.ToolTipText = "Expand for details"
                Else
                    footNode.ToolTipText = "Failed on:" & Chr(13) & Chr(10) & FailReason & Chr(13) & Chr(10) & "Expand for details"
                End If
            End If

            '#13 Management Plan audit
            ret = DoDateAudit("Management Plan", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("ManPlan"), False, True)
            ' Management plan and alcohol are annual items scored like the others. Their fails are
            ' filed under Management.
            If ret.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                PatientRow("Last_ManagementPlan") = ret.ResultDate
                If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
            End If
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_ManagementPlan") = "Pass"
                patient.ScrManagementPlan.Incriment(1)
            Else
                AddFail("Management: Management Plan", ret.FailReason, PatientRow)
                PatientRow("Scr_ManagementPlan") = "Fail"
            End If

            '#14 Alcohol consumption
            ret = DoDateAudit("Alcohol Consumption", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("Alcohol"), False, True)
            If ret.ResultDate = Nothing Then
                NextResultDate = Now.AddMonths(-1)
            Else
                If ret.ResultDate > LastSeenOn Then LastSeenOn = ret.ResultDate
                PatientRow("Last_Alcohol") = ret.ResultDate
                If ret.ResultDate.AddMonths(12) < NextResultDate Then NextResultDate = ret.ResultDate.AddMonths(12)
            End If
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_Alcohol") = "Pass"
                patient.ScrAlcohol.Incriment(1)
            Else
                AddFail("Management: Alcohol Consumption", ret.FailReason, PatientRow)
                PatientRow("Scr_Alcohol") = "Fail"
            End If
            ' #15 Albumin Excretion Stage -
            ret = DoDateAudit("Albumin Excretion Stage", FifteenStart, AuditEnd, pNode, PatientsReadcodes, readcodes.GetWhere("Albumin"), True, True)
            ' Passes on any code of the Albumin group in the window. The read code returned here
            ' also sets AlbuminStage below.
            If ret.pass Then
                screeningPassed += 1
                PatientRow("Scr_Albumin") = "Pass"
                patient.ScrAlbuminExcretion.Incriment(1)
            Else
                AddFail("Management: Albumin Excretion Stage", ret.FailReason, PatientRow)
                PatientRow("Scr_Albumin") = "Fail"
            End If
            ' With no albumin stage recorded, AlbuminStage stays 1, the same flag as urine protein
            ' normal, so ACE/A2 is then not required. Flags 2 and 3 (microalbuminuria,
            ' albuminuria) require it.
            AlbuminStage = 1
            If Not ret.ReadCode = "" Then AlbuminStage = readcodes.GetFlag(ret.ReadCode)

            '#16 AceARB
            'Criteria passed if recieving either ACE or A2 or they have given a reason for not using either, No need to address the issue of one being contraindicated in this after this date though, the system should handle that, otherwise we are left with a busy farmers problem and if a patient is intolerant to one that the system should not be questioning our decision
            'Code flags for item #16
            'ACE inhibitor prophylaxis
            Dim ACEpresc As New EScroSVNew.EnhancedService.AuditResult, ACEnot As New EScroSVNew.EnhancedService.AuditResult, A2not As New EScroSVNew.EnhancedService.AuditResult
            If AlbuminStage = 1 Then
                ACEpresc.pass = True
                Dim Description As String, Comment As String
                Description = "Urine Protein Normal"
                Comment = "Read code: " & ret.ReadCode
                If ret.ReadCode = "" Then
                    Description = "Albumin Excretion Stage not recorded"
                    Comment = "If albumin excretion stage is not urine protein normal then ACE or Angiotension II use must be recorded," & _
                              Chr(13) & Chr(10) & "if neither is used then contraindication, intolerance or patient declined must be recorded for both drugs."
                End If
                addNode(pNode, 12, "ACE / Angiotensin II Use not required: " & Description, Comment, "ACE / Angiotensin II Use", Drawing.Color.DarkGray, Nothing)
                PatientRow("Exclude_ACE/A2") = True
            Else
                'Pass if on ACE Inhibitor
                diags = PatientsReadcodes.Select(readcodes.GetWhere("ACE/A2"), "StartDate DESC")
                If diags.Length > 0 Then
                    ' The date and code are kept even when outside the window, so the fail text
                    ' below can say when treatment was last recorded.
                    ACEpresc.ResultDate = CDate(diags(0)("StartDate")).Date
                    ACEpresc.ReadCode = CStr(diags(0)("ReadCode"))
                    ' Only the most recent ACE/A2 code is checked, and it must be dated from
                    ' FifteenStart to AuditEnd.
                    If ACEpresc.ResultDate >= FifteenStart And ACEpresc.ResultDate <= AuditEnd Then
                        ACEpresc.pass = True
                        ACEpresc.ResultNode = addNode(pNode, 12, ACEpresc.ResultDateString & " - Treated with " & readcodes.GetDescription(ACEpresc.ReadCode), "Read code: " & ACEpresc.ReadCode, "ACE/A2", Drawing.Color.DarkGreen, Nothing)
                    End If
                End If
                'Pass if a reason is given for not using both ACE inhibitor and Angiotensin II antagonist
                If Not ACEpresc.pass Then
                    diags = PatientsReadcodes.Select(readcodes.GetWhere("ACEnot"), "StartDate DESC")
                    ' aceNode gathers the two reason nodes off the tree. It is attached to the
                    ' patient only when both reasons pass, and its first two children then supply
                    ' the tooltip.
                    Dim aceNode As New System.Windows.Forms.TreeNode
                    aceNode.Tag = pInfo.Clone()
                    If diags.Length > 0 Then
                        ACEnot.ResultDate = CDate(diags(0)("StartDate")).Date
                        ACEnot.ReadCode = CStr(diags(0)("ReadCode"))
                        If ACEnot.ResultDate >= FifteenStart And ACEnot.ResultDate <= AuditEnd Then
                            ACEnot.pass = True
                            ACEnot.ResultNode = addNode(aceNode, 12, ACEnot.ResultDateString & " - ACE Inhibitor " & readcodes.GetDescription(ACEnot.ReadCode), "Read code: " & ACEnot.ReadCode, "Reason for not using ACE Inhibitor", Drawing.Color.DarkGreen, Nothing)
                        End If
                    End If
                    diags = PatientsReadcodes.Select(readcodes.GetWhere("A2not"), "StartDate DESC")
                    If diags.Length > 0 Then
                        Dim CheckDate As Date = CDate(diags(0)("StartDate")).Date
                        A2not.ResultDate = CheckDate
                        A2not.ReadCode = CStr(diags(0)("ReadCode"))
                        If CheckDate >= FifteenStart And CheckDate <= AuditEnd Then
                            A2not.pass = True
                            A2not.ResultNode = addNode(aceNode, 12, CheckDate.ToString("dd/MM/yyyy") & " - Angiotensin II antagonist " & readcodes.GetDescription(CStr(diags(0)("ReadCode"))), "Read code: " & diags(0)("ReadCode"), "Reason for not using Angiotensin II antagonist", Drawing.Color.DarkGreen, Nothing)
                        End If
                    End If
                    ' Both reasons must fall in the window. One reason alone leaves the item
                    ' failed, and aceNode then stays unattached.
                    If ACEnot.pass And A2not.pass Then
                        addNode(pNode, 12, "ACE / Angiotensin II Use", aceNode.Nodes.Item(0).Text & Chr(13) & Chr(10) & aceNode.Nodes.Item(1).Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Expand for details", "ACE / Angiotensin II Use", Drawing.Color.DarkGreen, aceNode)
                    End If
                End If
            End If
            ' Passes on a recent ACE/A2 code, on the AlbuminStage exemption (which also sets
            ' ACEpresc.pass), or on reasons recorded for both drugs.
            If ACEpresc.pass Or (ACEnot.pass And A2not.pass) Then
                screeningPassed += 1
                PatientRow("Scr_ACE/A2") = "Pass"
                patient.ScrACEorARB.Incriment(1)
            Else

                ' The fail tooltip lists each ACE treatment, ACE reason and A2 reason found, in
                ' that order, even when dated outside the window.
                Dim Description As String = ""
                If Not ACEpresc.ResultDate = Nothing Then
                    Description = "Treated with " & readcodes.GetDescription(ACEpresc.ReadCode) & " last recorded on " & ACEpresc.ResultDateString
                End If
                If Not ACEnot.ResultDate = Nothing Then
                    If Not Description = "" Then Description &= Chr(13) & Chr(10)
                    Description &= "Reason for not using ACE: " & readcodes.GetDescription(ACEnot.ReadCode) & " last recorded on " & ACEnot.ResultDateString
                End If
                If Not A2not.ResultDate = Nothing Then
                    If Not Description = "" Then Description &= Chr(13) & Chr(10)
                    Description &= "Reason for not using Angiotensin II: " & readcodes.GetDescription(A2not.ReadCode) & " last recorded on " & A2not.ResultDateString
                End If
                AddNode(pNode, 13, "ACE / Angiotensin II Use: Not recorded", Description & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Treatment with either ACE Inhibitor or Angiotensin II must be recorded, if neither is used" & Chr(13) & Chr(10) & "then contraindication, intolerance or patient declined must be recorded for both drugs." & Chr(13) & Chr(10) & "This is required since " & FifteenStart.ToString("dd/MM/yyyy"), "ACE / Angiotensin II Use", Drawing.Color.Red, Nothing)
                PatientRow("Scr_ACE/A2") = "Fail"
                AddFail("Management: ACE / Angiotensin II Use", "Treatment with either ACE Inhibitor or Angiotensin II must be recorded, if not then the reason they are not used must be recorded for both drugs. This is required since " & FifteenStart.ToString("dd/MM/yyyy"), PatientRow)
            End If
#End Region

            Dim ClaimType As String
            ClaimType = ""

            ' 15 or 16 passes is full screening at ScreeningHigher with image 11. 11 to 14 is a
            ' lower pass at ScreeningLower with image 6. 10 or fewer is a fail with no claim and
            ' image 3. Example: 14 passes claims 20 and counts in ScreeningPart.
            PatientRow("ScreeningItemsPassed") = screeningPassed
            If screeningPassed >= 15 Then
                'FullScreening
                AddClaim(PatientRow, StartDate, ClaimGroup, Payments.ScreeningHigher, 0D, 0D)
                patient.ScreeningFull.Incriment(1)
                pNode.ImageIndex = 11
                pNode.SelectedImageIndex = 11
            ElseIf screeningPassed >= 11 Then
                'PartScreening
                pInfo.AllowForceClaim = True
                AddClaim(PatientRow, StartDate, ClaimGroup, Payments.ScreeningLower, 0D, 0D)
                patient.ScreeningPart.Incriment(1)
                pNode.ImageIndex = 6
                pNode.SelectedImageIndex = 6
            Else
                ' A fail adds no claim. It only raises ScreeningFail and allows a forced claim.
                pInfo.AllowForceClaim = True
                patient.ScreeningFail.Incriment(1)
                pNode.ImageIndex = 3
                pNode.SelectedImageIndex = 3
            End If
        Else
            'Add exclusion node
            pNode.ForeColor = Drawing.Color.DarkGray
            ' Excluded patients get no score in the node text and no node ID. Their Included
            ' column is False, so FullList never picks them up.
            pNode.Text = pInfo.NodeText(Date.MinValue, "")
            Exclusions.Nodes.Add(pNode)
        End If

        If inc Then
            'Workflow: next appointment is never earlier than the start of last month
            NextResultDate = New Date(NextResultDate.Year, NextResultDate.Month, 1)
            ' Truncates the due date to the first of its month, then raises it to the first of
            ' last month if it is earlier. Example: a due date three months ago, or any missing
            ' result, ends up as the first day of last month, while a date five months ahead keeps
            ' its month, moved to day 1.
            If NextResultDate < New Date(Now.AddMonths(-1).Year, Now.AddMonths(-1).Month, 1) Then NextResultDate = New Date(Now.AddMonths(-1).Year, Now.AddMonths(-1).Month, 1)

            ' LastSeenOn keeps the default date when no result was found, and the column is then
            ' left as it was.
            If LastSeenOn <> Nothing Then PatientRow("Last_Seen_On") = LastSeenOn
            PatientRow("Next_Appointment") = New Date(NextResultDate.Year, NextResultDate.Month, 1)
            'Finally calculate the ToolTipText, populate the pnode and add this patient to the nodes tree.
            pNode.Text = screeningPassed & " - " & pInfo.NodeText(Date.MinValue, "")
            pInfo.ToolTipText = Diagnosis & vbNewLine & "Screening items passed: " & screeningPassed
            pNode.ForeColor = Drawing.Color.BlueViolet
            ' nodes.addNode returns the ID that FullList later uses to fetch this node through
            ' NodeID.
            PatientRow("NodeID") = nodes.addNode(pNode)
        End If

        Return inc
    End Function

    ''' <summary>
    ''' Writes the results page from the counters filled by AuditPatient: per-group patient and
    ''' screening counts, passes and fails per criterion over all groups, screening and care-type
    ''' income, budget, icon legend and four financial entries. It only reads counters, so it must
    ''' run after every patient has been audited.
    ''' </summary>
    Protected Overrides Sub CompleteAudit()
        Dim InsulinTotal As Integer
        Dim num As Decimal
        Dim num2 As Decimal
        Dim num3 As Decimal
        Dim num4 As Decimal

        output.AddSummary("Diabetics not on Insulin")
        output.AddSummary("Number of patients in this group", NotOnInsulinCounts.Patients.Value)
        ' The pass breakdown lines appear only for groups that have patients.
        If NotOnInsulinCounts.Patients.Value > 0 Then
            output.AddSummary("Number of patients achieving a full pass for screening", NotOnInsulinCounts.ScreeningFull.Value)
            output.AddSummary("Number of patients achieving a lower pass for screening", NotOnInsulinCounts.ScreeningPart.Value)
            output.AddSummary("Number of patients failing on screening", NotOnInsulinCounts.ScreeningFail.Value)
        End If
        output.AddSummary("Insulin Dependant Diabetics on Practice Programme")
        output.AddSummary("Number of patients in this group", InsulinFullCareCounts.Patients.Value)
        If InsulinFullCareCounts.Patients.Value > 0 Then
            output.AddSummary("Number of patients achieving a full pass for screening", InsulinFullCareCounts.ScreeningFull.Value)
            output.AddSummary("Number of patients achieving a lower pass for screening", InsulinFullCareCounts.ScreeningPart.Value)
            output.AddSummary("Number of patients failing on screening", InsulinFullCareCounts.ScreeningFail.Value)
        End If
        output.AddSummary("Insulin Dependant Diabetics on Shared Care Programme")
        output.AddSummary("Number of patients in this group", InsulinSharedCareCounts.Patients.Value)
        If InsulinSharedCareCounts.Patients.Value > 0 Then
            output.AddSummary("Number of patients achieving a full pass for screening", InsulinSharedCareCounts.ScreeningFull.Value)
            output.AddSummary("Number of patients achieving a lower pass for screening", InsulinSharedCareCounts.ScreeningPart.Value)
            output.AddSummary("Number of patients failing on screening", InsulinSharedCareCounts.ScreeningFail.Value)
        End If
        InsulinTotal = (InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value)

        output.AddCriteria("Screening")
        ' Each criterion shows its passes, and as fails the summed patient count minus those
        ' passes. Exempt patients count as passes because AuditPatient raised their counters.
        output.AddCriteria("Locus of Care", counts.ScrLocusOfCare, counts.Patients - counts.ScrLocusOfCare)
        output.AddCriteria("Ethnicity", counts.ScrEthnicity, counts.Patients - counts.ScrEthnicity)
        output.AddCriteria("BMI", counts.ScrBMI, counts.Patients - counts.ScrBMI)
        output.AddCriteria("Blood Pressure", counts.ScrBloodPressure, counts.Patients - counts.ScrBloodPressure)
        output.AddCriteria("HbA1c", counts.ScrHbA1c, counts.Patients - counts.ScrHbA1c)
        output.AddCriteria("Smoking Status", counts.ScrSmokingStatus, counts.Patients - counts.ScrSmokingStatus)
        output.AddCriteria("eGFR", counts.ScreGFR, counts.Patients - counts.ScreGFR)
        output.AddCriteria("Total Cholesterol", counts.ScrCholesterol, counts.Patients - counts.ScrCholesterol)
        output.AddCriteria("Urinary Microalbumin", counts.ScrMicroalbumin, counts.Patients - counts.ScrMicroalbumin)
        output.AddCriteria("Foot Screening", counts.ScrFootScreening, counts.Patients - counts.ScrFootScreening)
        output.AddCriteria("ACE / ARB", counts.ScrACEorARB, counts.Patients - counts.ScrACEorARB)
        output.AddCriteria("Patient Care Plan", counts.ScrManagementPlan, counts.Patients - counts.ScrManagementPlan)
        output.AddCriteria("Alcohol Intake", counts.ScrAlcohol, counts.Patients - counts.ScrAlcohol)
        output.AddCriteria("Current Treatment", counts.ScrCurrentTreatment, counts.Patients - counts.ScrCurrentTreatment)
        output.AddCriteria("Albumin Excretion Stage", counts.ScrAlbuminExcretion, counts.Patients - counts.ScrAlbuminExcretion)
        output.AddCriteria("Smoking Cessation", counts.ScrSmokingCessation, counts.Patients - counts.ScrSmokingCessation)

        output.AddCriteria("Outcomes")
        output.AddMoney("Screening Payments", True)

        ' Uses literal rates equal to ScreeningHigher and ScreeningLower. Example: 10 full, 4 part
        ' and 6 failed patients give 330 now. They would give 120 more if every fail reached a
        ' lower pass, and 170 more if every fail reached the higher pass and each part pass gained
        ' 5.
        num = CType(counts.ScreeningFull, Decimal) * 25 + CType(counts.ScreeningPart, Decimal) * 20
        output.AddMoney("Total income currently available for screening", CType(num, Double))
        output.AddMoney("Possible additional income if all patients achieve a lower pass", CType(CType(counts.ScreeningFail, Decimal) * 20, Double), True)
        output.AddMoney("Possible additional income if all patients achieve a higher pass", CType(CType(counts.ScreeningFail, Decimal) * 25 + CType(counts.ScreeningPart, Decimal) * 5, Double), True)


        ' Care-type income is paid per patient in each group, whatever the screening result.
        ' Example: 40 patients not on insulin, 10 on practice care and 5 on shared care give 1400,
        ' 550 and 125.
        num2 = NotOnInsulinCounts.Patients.Value * Payments.NotOnInsulin.NoInsulin
        num3 = InsulinFullCareCounts.Patients.Value * Payments.InsulinDependants.FullCare.InsulinFC
        num4 = InsulinSharedCareCounts.Patients.Value * Payments.InsulinDependants.SharedCare.InsulinSC
        output.AddMoney("Additional Care Type Payments", True)
        output.AddMoney("Non-insulin dependant income", CType(num2, Double))
        output.AddMoney("Insulin dependant diabetics on practice care income", CType(num3, Double))
        output.AddMoney("Insulin dependant diabetics on shared care income", CType(num4, Double))
        output.AddMoney("Total income currently available for care types", CType((num2 + num3 + num4), Double))
        output.AddMoney("Care type payments will be made assuming that the overall QoF achievement is >= 90%.", False)
        output.AddMoney("A process of reconciliation of actual Vs aspired activity will take place at EOY.", False)

        ' The budget comes from the service controls. AddAnnualBudget is skipped when the budget
        ' is zero.
        Dim mIncome As Decimal = SVToolMain.ServiceControls.getBudget("Diabetes")
        Dim mSpent As Decimal = num + num2 + num3 + num4

        output.AddMoney("Total", True)
        output.AddMoney("Total payment available for Diabetes", CType(num + num2 + num3 + num4, Double))
        output.AddMoney("Budget", True)
        output.AddMoney("Annual Budget", CType(mIncome, Double))
        If mIncome <> 0 Then output.AddAnnualBudget(mSpent, mIncome)

        output.AddIcon("Patients")
        output.AddIcon(11, "15 or 16 screening items passed", "")
        output.AddIcon(6, "11 to 14 screening items passed", "")
        output.AddIcon(3, "Failed screening", "")

        output.AddIcon("Criteria")
        output.AddIcon(12, "Passed", "")
        output.AddIcon(13, "Failed", "")

        ' Icon 14 is explained in the legend only while AuditEnd is before EightStart.
        If AuditEnd < EightStart Then
            output.AddIcon(14, "Result found, additional result required", "For six monthly criteria only." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "One result was found which may count towards a pass at the end of the financial year but an additional result will be required after " & EightStart.ToString("dd/MM/yyyy"))
        End If

        ' Each entry records a count and an amount against the same budget figure: screening
        ' claims (full plus part) with screening income, then each care group's patient count with
        ' its care-type income.
        AddToFinancial(_MainDataSet, ServiceName & " - Screening", counts.Claims, mIncome, num)
        AddToFinancial(_MainDataSet, ServiceName & " - Care Type: Diabetics not on insulin", NotOnInsulinCounts.Patients.Value, mIncome, num2)
        AddToFinancial(_MainDataSet, ServiceName & " - Care Type: Insulin dependant diabetics in practice care", InsulinFullCareCounts.Patients.Value, mIncome, num3)
        AddToFinancial(_MainDataSet, ServiceName & " - Care Type: Insulin dependant diabetics in shared care", InsulinSharedCareCounts.Patients.Value, mIncome, num4)
    End Sub

    ''' <summary>
    ''' Rebuilds the audit rules for one patient as debug criteria with their underlying events,
    ''' without touching counters, rows or nodes. It handles every enabled audit row for the key,
    ''' then calls the base method.
    ''' </summary>
    Public Overrides Sub DebugPatient(patientKey As String)
        Dim patientRows() As DataRow = Me._AuditTable.Select("PatientKey = '" & patientKey & "'")
        If patientRows.Length > 0 Then
            Dim PatientsRCs As DataTable = GetPatientsReadcodes(patientKey)
            Dim PatientsScrs As DataTable = GetPatientsScripts(patientKey)
            Dim PatientRow As DataRow
            For Each PatientRow In patientRows
                If PatientRow("Enabled") Then
                    Dim diagDate As Date = CDate(PatientRow("StartDate")).Date
                    Dim diagcode As String = CStr(PatientRow("Readcode"))
                    Dim p As EScroSVNew.ServiceDebug.DebugPatient = e_PatientDebug.addPatient(patientKey, diagDate, diagcode)
                    Dim inc As Boolean = False
#Region "Check first diagnosis"
                    ' inc serves as NewThisYear for the six-monthly items here and is set only
                    ' from the first diagnosis date. The age-16 rule applied in AuditPatient is
                    ' not applied here.
                    If CDate(PatientRow("FirstDiagnosis")).Date >= startOfYear Then inc = True
#End Region
#Region "Screening Items that lead to a change of care type"
                    ' Check to see if the patient is on insulin
                    Dim diags() As DataRow
                    Dim rowScript As DataRow
                    diags = PatientsScrs.Select(Scripts.ScriptQuery("Insulin"), "DateIssued DESC")


                    ' Always marked passed. It only lists the scripts and tags those issued within
                    ' six months before AuditEnd as current.
                    Dim debug As EScroSVNew.ServiceDebug.debugCriteria = p.newCriteria("Insulin Script (patient care group)", Scripts.ScriptQuery("Insulin"))
                    debug.passed = True

                    Dim prevDate As Date = Nothing

                    For Each rowScript In diags
                        Dim DateRecorded As Date = CDate(rowScript("DateIssued"))
                        Dim auditComment As String = ""


                        If DateRecorded <> prevDate Then
                            If DateRecorded >= AuditEnd.AddMonths(-6) Then auditComment = "Current insulin script"
                        End If
                        debug.addEvent(CStr(rowScript("BNFcode")), DateRecorded, "", "Script", auditComment)
                    Next

#End Region

                    'Screening criteria #1
                    DebugExists("Screening criteria 1: Ethnicity", p, PatientsRCs, readcodes.GetWhere("Ethnicity"))

                    'Screening items that relate to the type of diabetic
                    'Screening criteria #2
                    DebugSixMonthAudit("Screening criteria 2: BMI", p, PatientsRCs, readcodes.GetWhere("BMI"), inc)
                    'Screening criteria #3
                    DebugSixMonthAudit("Screening criteria 3: Blood Pressure", p, PatientsRCs, readcodes.GetWhere("BP"), inc)
                    'Screening criteria #4
                    DebugSixMonthAudit("Screening criteria 4: HbA1c", p, PatientsRCs, readcodes.GetWhere("HbA1c"), inc)
                    'Screening criteria #5
                    DebugSixMonthAudit("Screening criteria 5: Current Treatment", p, PatientsRCs, readcodes.GetWhere("Treatment"), inc)
                    'Screening criteria #6
                    DebugDate("Screening criteria 6: Locus of Care", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("CareTypes"))
                    'Screening criteria #7
                    Dim r_monthAudit As EScroSVNew.EnhancedService.AuditResult = DebugDate("Screening criteria 7: Smoking Status", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("Smoking"))
                    ' Starts at -1, so a missing smoking status takes the not-required branch
                    ' here. Cessation advice is checked only for a flag 0 status.
                    Dim Smoke As Integer = -1
                    If Not r_monthAudit.ReadCode = "" Then Smoke = readcodes.GetFlag(r_monthAudit.ReadCode)

                    'Smoking cessation advice if the patient is a current smoker
                    If Smoke = 0 Then
                        'Screening criteria #8
                        DebugDate("Screening criteria 8: Smoking Cessation Advice", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("SmokeCess"))
                    Else
                        debug = p.newCriteria("Screening criteria 8: Smoking cessation advice not required, not current smoker", "")
                        debug.passed = True
                    End If

                    'Screening criteria #9
                    DebugDate("Screening criteria 9: eGFR", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("eGFR"))

                    'Screening criteria #10
                    DebugDate("Screening criteria 10: Total Cholesterol", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("TotChol"))
                    'Screening criteria #11

                    If Not DebugDate("Screening criteria 11: Urinary Microalbumin Result", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("UrinMicro", 1)).pass Then
                        ' Mirrors the three urinary microalbumin routes. Each later route runs
                        ' only when the one before it failed.
                        If Not DebugDate("Screening criteria 11: Urinary Microalbumin Result", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("Albumin", 3)).pass Then
                            If AuditEnd = endOfYear Then
                                diags = PatientsRCs.Select(readcodes.GetWhere("UrinMicro", 2), "Startdate DESC")
                                debug = p.newCriteria("Screening criteria 11: Urinary Microalbumin Result (Urine protein test)", readcodes.GetWhere("UrinMicro", 2))
                                Dim hasComplete As Boolean = False
                                For Each diag As DataRow In diags
                                    Dim auditDate As DateTime = CDate(diag("StartDate")).Date
                                    Dim outcome As String = ""
                                    ' Only the newest entry dated on or before AuditEnd is judged.
                                    ' It passes when within 42 days before endOfYear and fails
                                    ' otherwise. All later entries are listed without an outcome.
                                    If Not hasComplete Then
                                        If auditDate <= AuditEnd Then
                                            hasComplete = True
                                            If auditDate >= endOfYear.AddDays(-42) And Not debug.passed Then
                                                outcome = "Passed on this entry"
                                                debug.passed = True
                                            Else
                                                outcome = "Failed: More than 6 weeks before financial year end"
                                            End If
                                        End If
                                    End If
                                    debug.addEvent(CStr(diag("ReadCode")), auditDate, "", CStr(diag("Source")), outcome)
                                Next
                            End If
                        End If
                    End If

                    'Screening criteria #12 - Foot screening not required for patients who have had amputations
                    If PatientsRCs.Select(readcodes.GetWhere("Amputation")).Length > 0 Then
                        ' An amputee gets one passed criterion instead of the three foot criteria,
                        ' as in AuditPatient.
                        debug = p.newCriteria("Screening criteria 12: Foot screening not required, amputee", "")
                        debug.passed = True
                    Else
                        DebugDate("Screening criteria 12a: Foot pulses", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("FootPulse"))
                        DebugDate("Screening criteria 12b: Foot sensation", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("FootSens"))
                        DebugDate("Screening criteria 12c: Foot risk status", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("FootRisk"))
                    End If

                    'Screening criteria #13
                    DebugDate("Screening criteria 13: Management Plan", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("ManPlan"))
                    'Screening criteria #14
                    DebugDate("Screening criteria 14: Alcohol Consumption", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("Alcohol"))
                    'Screening criteria #15
                    r_monthAudit = DebugDate("Screening criteria 15: Albumin Excretion Stage", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("Albumin"))
                    ' Defaults to stage 1 as in AuditPatient, so a missing stage skips the ACE/A2
                    ' criteria.
                    Dim AlbuminStage As Integer = 1
                    If Not r_monthAudit.ReadCode = "" Then AlbuminStage = readcodes.GetFlag(r_monthAudit.ReadCode)

                    '#16 AceARB
                    'Criteria passed if recieving either ACE or A2 or they have given a reason for not using either, No need to address the issue of one being contraindicated in this after this date though, the system should handle that, otherwise we are left with a busy farmers problem and if a patient is intolerant to one that the system should not be questioning our decision
                    'Code flags for item #16
                    Dim ACEpresc As Boolean = False
                    If AlbuminStage = 1 Then
                        debug = p.newCriteria("Screening criteria 16: ACE/A2 not required, urine protein normal", "")
                        debug.passed = True
                    Else
                        ' The reason criteria are listed only when no in-window ACE/A2 code
                        ' passes, and each is judged on its own.
                        If Not DebugDate("Screening criteria 16: ACE/A2", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("ACE/A2")).pass Then
                            DebugDate("Screening criteria 16: reason for not using ACE", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("ACEnot"))
                            DebugDate("Screening criteria 16: reason for not using A2", FifteenStart, AuditEnd, p, PatientsRCs, readcodes.GetWhere("A2not"))
                        End If
                    End If
                End If
            Next
        End If
        MyBase.DebugPatient(patientKey)
    End Sub

    ''' <summary>
    ''' Adds the three care-group trees first, then the exclusions tree only if any patient was
    ''' excluded.
    ''' </summary>
    Protected Overrides Sub LocalNodes()
        FullList()

        If Exclusions.Nodes.Count > 0 Then AddTreeNode(Exclusions)
    End Sub

    ''' <summary>
    ''' Places each included, enabled patient's node under its care group by the same rule as the
    ''' payment groups: not on insulin, insulin with locus flag 1, or insulin with any other flag.
    ''' Rows come sorted by surname then forename, and empty groups are not added.
    ''' </summary>
    Private Sub FullList()


        'Create all the category and sub category nodes here.
        Dim NoInsulinCat As New System.Windows.Forms.TreeNode("Diabetics not on Insulin")
        Dim PracticeInsulinCat As New System.Windows.Forms.TreeNode("Insulin Dependant Diabetics on practice programme")
        Dim SharedInsulinCat As New System.Windows.Forms.TreeNode("Insulin Dependant Diabetics on shared care programme")
        'Start by filling out all the patients that are included.
        Dim rows() As DataRow = _AuditTable.Select("Included = True AND Enabled = True", "Surname ASC, Forename ASC")
        Dim row As DataRow

        'Now work through the rows and add them to the correct categories
        For Each row In rows
            If row("OnInsulin") Then
                If row("LocusOfCareFlag") = 1 Then
                    ' NodeID is set by AuditPatient for every included patient, so this look-up
                    ' relies on AuditPatient having run for these rows.
                    PracticeInsulinCat.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
                Else
                    SharedInsulinCat.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
                End If

            Else
                NoInsulinCat.Nodes.Add(nodes.getNode(CInt(row("NodeID"))))
            End If
        Next

        If NoInsulinCat.Nodes.Count > 0 Then AddTreeNode(NoInsulinCat)
        If PracticeInsulinCat.Nodes.Count > 0 Then AddTreeNode(PracticeInsulinCat)
        If SharedInsulinCat.Nodes.Count > 0 Then AddTreeNode(SharedInsulinCat)

    End Sub

    ''' <summary>
    ''' Builds the audit table from the trigger table, one row per patient. The newest trigger
    ''' becomes the current diagnosis, older ones lower FirstDiagnosis, and replaced, duplicate and
    ''' late triggers are logged under _TriggerErrors. It also sets FifteenStart and reports
    ''' progress as it goes.
    ''' </summary>
    Protected Overrides Sub FillPatients()
        Dim Diabetics As New Collections.ObjectModel.Collection(Of diabetesPatient)
        Dim triggers() As DataRow
        Dim tmpStartDate As DateTime = Now()
        Dim tmpProgressIncrement As Decimal = 0


        ' The results must fall in the 15 months before the audit date (the fail texts' rule).
        FifteenStart = AuditEnd.AddMonths(-15)
        ' Clearing first makes a rerun start from an empty table. Diabetics is local, so merging
        ' only sees triggers from this run.
        _AuditTable.Clear()

        ' Sorted by name, then newest first, so the first trigger met for a patient is normally
        ' the latest. That patient's later triggers then take the older-diagnosis branch.
        triggers = _MainDataSet.Tables("Triggers").Select(readcodes.GetTriggerWhere(), "Surname ASC, Forename ASC, StartDate DESC")

        Dim Increment As Decimal

        If triggers.Length > 0 Then
            ' Each trigger is a Decimal share of 100, and the running total is rounded for
            ' ReportProgress. Example: 3 triggers give 33.33 each and report 33, 67 and 100. With
            ' no triggers, nothing is reported and the status text is not set.
            Increment = 100 / triggers.Length
            tmpProgressIncrement = 0
            SetStatusText("Filling table: " & _AuditTable.TableName)
            For Each RCrow As EScroSVNew.RCData.TriggersRow In triggers
                Dim TriggerRow As DataRow = RCrow
                Dim PatientKey As String = RCrow.PatientKey
                Dim StartDate As Date = RCrow.StartDate.Date
                Dim ReadCode As String = RCrow.Readcode
                Dim found As Boolean = False
                Dim rRow As DataRow
                Dim Completion As Date

                ' Each trigger scans every collected patient by key. A match merges this trigger
                ' into that patient's row instead of adding a new one.
                For Each diab As diabetesPatient In Diabetics
                    If diab.patientKey = PatientKey Then
                        found = True
                        ' A newer trigger replaces the current diagnosis and is also written back
                        ' to the trigger row. The next check is a separate If, so that same
                        ' trigger then equals CurrentDiagnosis and is logged again as a duplicate.
                        If StartDate > diab.CurrentDiagnosis Then
                            'Replace older diagnosis
                            Dim tn_old As New System.Windows.Forms.TreeNode("Old diagnosis on " & diab.CurrentDiagnosis.ToString("dd/MM/yyyy") & " for patient: " & TriggerRow("Surname") & ", " & TriggerRow("Forename") & ", DOB: " & TriggerRow("Dateofbirth"))
                            tn_old.ToolTipText = "Old Diagnosis Read code: " & diab.diagCode & " ; most recent diagnosis read code: " & ReadCode & " on " & StartDate.ToString("dd/MM/yyyy")
                            _TriggerErrors.Nodes.Add(tn_old)
                            diab.CurrentDiagnosis = StartDate
                            diab.diagCode = ReadCode
                            TriggerRow("StartDate") = StartDate
                            TriggerRow("ReadCode") = ReadCode
                        End If
                        ' On the same date the lower trigger flag wins. Example: current flag 2
                        ' and new flag 1 switch diagCode to the new code and log the old one as
                        ' omitted. A current flag 1 keeps its code whatever the new flag.
                        If StartDate = diab.CurrentDiagnosis Then
                            ' no point adding more to this so add same to the error log but do nothing else
                            Dim selectedRC As String = ReadCode
                            found = True

                            Dim tn_dup As System.Windows.Forms.TreeNode
                            Dim triggerFlag As Integer = readcodes.GetTriggerFlag(diab.diagCode)
                            Dim newFlag As Integer = readcodes.GetTriggerFlag(ReadCode)

                            'Set the reported readcode & diagnosis - This does have an issue where if the 2 code are recorded on different dates it will assign the one with the highest flag but with the older start date
                            Select Case triggerFlag
                                Case 2
                                    If newFlag = 1 Then
                                        selectedRC = diab.diagCode
                                        diab.diagCode = ReadCode
                                        diab.CurrentDiagnosis = StartDate
                                    End If
                                Case 3
                                    If newFlag = 1 Or newFlag = 2 Then
                                        selectedRC = diab.diagCode
                                        diab.diagCode = ReadCode
                                        diab.CurrentDiagnosis = StartDate
                                    End If
                                Case 4
                                    If newFlag = 1 Or newFlag = 2 Or newFlag = 3 Then
                                        selectedRC = diab.diagCode
                                        diab.diagCode = ReadCode
                                        diab.CurrentDiagnosis = StartDate
                                    End If
                            End Select

                            tn_dup = New System.Windows.Forms.TreeNode("Duplicate entry on " & StartDate.ToString("dd/MM/yyyy") & " for patient: " & TriggerRow("Surname") & ", " & TriggerRow("Forename") & ", DOB: " & TriggerRow("Dateofbirth"))
                            tn_dup.ToolTipText = "Omitted Diagnosis Read code: " & selectedRC & " ; replaced with: " & diab.diagCode
                            _TriggerErrors.Nodes.Add(tn_dup)
                        End If

                        ' An older trigger can only lower FirstDiagnosis and is logged. The
                        ' current diagnosis and code stay as they are.
                        If StartDate < diab.CurrentDiagnosis Then
                            If StartDate < diab.FirstDiagnosis Then diab.FirstDiagnosis = StartDate
                            Dim tn_old As New System.Windows.Forms.TreeNode("Old diagnosis on " & StartDate.ToString("dd/MM/yyyy") & " for patient: " & TriggerRow("Surname") & ", " & TriggerRow("Forename") & ", DOB: " & TriggerRow("Dateofbirth"))
                            tn_old.ToolTipText = "Old Diagnosis Read code: " & ReadCode & " ; most recent diagnosis read code: " & diab.diagCode & " on " & diab.CurrentDiagnosis.ToString("dd/MM/yyyy")
                            _TriggerErrors.Nodes.Add(tn_old)
                        End If
                        ' Writes the merged code and dates back to the patient's audit row after
                        ' every matching trigger.
                        diab.updateRow()
                    End If
                Next
                If Not found Then
                    ' Completion keeps the full trigger date and time for the AuditEnd check
                    ' below, while the row stores the date-only StartDate.
                    Completion = CDate(TriggerRow("StartDate"))
                    rRow = _AuditTable.NewRow
                    rRow("PatientKey") = PatientKey
                    rRow("CHINumber") = TriggerRow("CHINumber")
                    rRow("Surname") = TriggerRow("Surname")
                    rRow("Forename") = TriggerRow("Forename")
                    rRow("DateOfBirth") = TriggerRow("DateOfBirth")
                    rRow("SeenByClinicianCode") = TriggerRow("SeenByClinicianCode")
                    rRow("Readcode") = ReadCode
                    rRow("EncounterKey") = TriggerRow("EncounterKey")
                    rRow("StartDate") = StartDate
                    ' A new row starts with its first diagnosis equal to its current one; older
                    ' triggers for the patient lower it later.
                    rRow("FirstDiagnosis") = StartDate
                    rRow("DateRecorded") = TriggerRow("DateRecorded")
                    rRow("Extension") = TriggerRow("Extension")
                    rRow("Sex") = TriggerRow("Sex")
                    rRow("RegisteredClinicianCode") = TriggerRow("RegisteredClinicianCode")
                    ' A failed clinician look-up is ignored, and SeenByName is left unset.
                    Try
                        rRow("SeenByName") = getClinician(_MainDataSet, CStr(TriggerRow("SeenByClinicianCode")))
                    Catch ex As Exception

                    End Try



                    'Add patient objects to the collection of diabetic patients.
                    Dim diabeticPat As New diabetesPatient
                    diabeticPat.diagCode = ReadCode
                    diabeticPat.CurrentDiagnosis = StartDate
                    diabeticPat.patientKey = PatientKey
                    diabeticPat.tableRow = rRow
                    ' Completion keeps the time of day, unlike StartDate. A row is added only if
                    ' the latest trigger is on or before AuditEnd; otherwise it goes to the
                    ' trigger errors. Only a kept patient is collected, so the older triggers of a
                    ' patient held out make a row of their own.
                    If Completion <= AuditEnd Then
                        Diabetics.Add(diabeticPat)
                        ' If adding the row throws, the row is logged as a duplicate entry. The
                        ' patient object was already collected, so later triggers for that key
                        ' still merge into it.
                        Try
                            _AuditTable.Rows.Add(rRow)
                        Catch ex As Exception
                            _TriggerErrors.Nodes.Add("Duplicate Entry for Patient: " & rRow("Surname") & ", " & rRow("Forename") & ", DOB: " & _
                                                     Format(rRow("DateOfBirth"), "dd/MM/yyyy") & "; Read code: " & rRow("Readcode") & "(" & Format(rRow("StartDate"), "dd/MM/yyyy") & ")")
                        End Try
                    Else
                        Dim tn As New System.Windows.Forms.TreeNode

                        tn.Text = "Read code dated after date recorded: " & rRow("Surname") & ", " & rRow("Forename") & ", DOB: " & Format(rRow("DateOfBirth"), "dd/MM/yyyy")
                        tn.ToolTipText = "Date: " & Format(rRow("StartDate"), "dd/MM/yyyy") & Chr(13) & Chr(10) & _
                                         "Date Recorded: " & Format(rRow("DateRecorded"), "dd/MM/yyyy") & Chr(13) & Chr(10) & _
                                         "Read code: " & rRow("Readcode")
                        tn.ForeColor = Drawing.Color.Red
                        _TriggerErrors.Nodes.Add(tn)
                    End If

                End If 'Diabetic was found in their list

                tmpProgressIncrement += Increment
                _MainWorker.ReportProgress(CInt(tmpProgressIncrement))
            Next

            ' Forces the bar to 100 in case rounding of the shares fell short.
            _MainWorker.ReportProgress(100)
            SetStatusText("Filling table: " & _AuditTable.TableName & " (complete)")
            System.Console.WriteLine(_AuditTable.TableName & " table built in " & (Now - tmpStartDate).ToString)
        End If

    End Sub

    ''' <summary>
    ''' Checks an item that needs two results on different dates from FifteenStart onward. One
    ''' result is enough when NewThisYear is set or when every matching row shares one date. It
    ''' returns the newest date and code whatever the outcome, sets FailReason on a fail, and adds a
    ''' node unless the item failed with noTextOnFail set.
    ''' </summary>
    Protected Function DoSixMonthAudit(ByVal Subject As String, ByVal pNode As System.Windows.Forms.TreeNode, ByVal RCtable As DataTable, ByVal SelectCmd As String, ByVal NewThisYear As Boolean, Optional ByVal noTextOnFail As Boolean = False, Optional ByVal IncludeRCDesc As Boolean = False) As SixMonthAuditResult
        Dim idate As Integer = 0
        'Create the variables that we will need and instantiate the classes
        Dim ret As New SixMonthAuditResult
        Dim rRows() As DataRow = RCtable.Select(SelectCmd, "StartDate DESC")
        Dim vNode As System.Windows.Forms.TreeNode = Nothing
        Dim iResults As Integer = rRows.Length
        Dim resultCategory As String = ""
        Dim ImageIndex As Integer = 0
        Dim treeText As String = ""
        Dim resultColour As Drawing.Color = Drawing.Color.DarkGreen
        Dim resultComment As String = ""
        Dim rowResults As Integer = 0
        If iResults > 0 Then
            Dim result_date As Date = CDate(rRows(0)("StartDate")).Date
            ret.ResultDate = result_date
            ret.ReadCode = CStr(rRows(0)("ReadCode"))
            ' Due as soon as possible when the newest result plus six months falls before the last
            ' day of the current month. Otherwise the due month is shown.
            If result_date.AddMonths(6) < New Date(Now.Year, Now.Month, Date.DaysInMonth(Date.Now.Year, Date.Now.Month)) Then
                resultCategory = "Next result due as soon as possible"
            Else
                resultCategory = "Next result due in " & result_date.AddMonths(6).ToString("MMM yyyy")
            End If
            Dim tmpDate As DateTime = Nothing, iRes As DateTime = Nothing
            If result_date >= FifteenStart Then
                idate = 1
                Dim hasPassed As Boolean = False
                ' The newest row equals the oldest when there is one row or all rows share a date,
                ' so a single in-window result passes here. Example: one BMI inside the window
                ' passes, and so do two on the same day.
                If result_date = CDate(rRows(rRows.GetUpperBound(0))("StartDate")).Date Or NewThisYear Then
                    ret.pass = True
                    resultComment = ""
                    ImageIndex = 12
                    resultColour = Drawing.Color.DarkGreen
                    If IncludeRCDesc Then
                        Dim fullDesc As String = readcodes.GetDescription(CStr(rRows(0)("ReadCode")))
                        If fullDesc = "" Then fullDesc = CStr(rRows(0)("ReadCode"))
                        treeText = CDate(rRows(0)("StartDate")).ToString("dd/MM/yyyy") & " - " & Subject & " : " & fullDesc
                    Else
                        treeText = CDate(rRows(0)("StartDate")).ToString("dd/MM/yyyy") & " - " & Subject
                    End If
                    resultComment = "Read code: " & rRows(0)("ReadCode") & vbNewLine & resultCategory
                Else
                    Dim PrevDate As New Date
                    Dim MostRecentDate As Date = CDate(rRows(0)("StartDate")).Date
                    vNode = New System.Windows.Forms.TreeNode
                    ' Counts distinct in-window dates from the newest down. Rows before
                    ' FifteenStart are skipped, and a repeat of the newest date is ignored. The
                    ' second distinct date passes and stops the loop, so vNode lists at most two
                    ' results. Example: rows 10, 10 and 3 months before AuditEnd pass on the third
                    ' row, while rows 4 and 16 months before fail.
                    For Each r_sMonthRes As DataRow In rRows
                        Dim RecDate As Date = CDate(r_sMonthRes("StartDate")).Date
                        If RecDate >= FifteenStart Then
                            ret.pass = False
                            If Not RecDate = PrevDate Then
                                'first verify that the date is not the same as the last in case a second result is recorded on the same date.
                                If rowResults = 0 Then
                                    'the first result is the most recent one.
                                    Dim viSNode As New System.Windows.Forms.TreeNode
                                    viSNode.Text = RecDate.ToString("dd/MM/yyyy") & " - The most recent result"
                                    viSNode.ForeColor = Drawing.Color.DarkGreen
                                    vNode.Nodes.Add(viSNode)
                                    rowResults += 1
                                    PrevDate = RecDate
                                    ret.PreviousResult = RecDate
                                Else
                                    Dim viSNode2 As New System.Windows.Forms.TreeNode
                                    viSNode2.Text = RecDate.ToString("dd/MM/yyyy") & " - Previous result"
                                    viSNode2.ForeColor = Drawing.Color.DarkGreen
                                    vNode.Nodes.Add(viSNode2)
                                    rowResults += 1
                                End If
                                If rowResults = 2 Then
                                    ret.pass = True
                                    Exit For
                                End If

                            End If
                        End If
                    Next
                    'Set the node name & colour.
                    If ret.pass Then
                        ImageIndex = 12
                        resultColour = Drawing.Color.DarkGreen
                        If IncludeRCDesc Then
                            Dim fullDesc As String = readcodes.GetDescription(ret.ReadCode)
                            If fullDesc = "" Then fullDesc = ret.ReadCode
                            treeText = Subject & " : " & fullDesc
                        Else
                            treeText = Subject
                        End If

                        resultComment = "Read code: " & rRows(0)("ReadCode") & vbNewLine & resultCategory
                        ' A two-result pass still gets warning icon 14 when the newest result plus
                        ' 15 months falls before endOfYear and the audit is not at the year end,
                        ' so that result will be out of the window by then.
                        If CDate(rRows(0)("StartDate")).AddMonths(15).Date < endOfYear And Not AuditEnd = endOfYear Then
                            resultComment &= vbNewLine & "May fail on this criteria at the end of the current financial year"
                            ImageIndex = 14
                        End If
                    Else
                        ImageIndex = 13
                        resultColour = Drawing.Color.Red
                        treeText = Subject & " only 1 result during audit period."
                        If IncludeRCDesc Then
                            Dim fullDesc As String = readcodes.GetDescription(ret.ReadCode)
                            If fullDesc = "" Then fullDesc = ret.ReadCode
                            resultComment = "Last " & Subject & ": " & fullDesc & " recorded on " & ret.ResultDateString & Chr(13) & Chr(10) & _
                                            Chr(13) & Chr(10) & _
                                            "2 results should be recorded during the 15 months prior to the audit date." & Chr(13) & Chr(10) & _
                                            Chr(13) & Chr(10) & _
                                            "Expand this criteria for details of when results were recorded." & Chr(13) & Chr(10) & _
                                            resultCategory
                        Else
                            resultComment = "Last " & Subject & " recorded on " & ret.ResultDateString & Chr(13) & Chr(10) & _
                                            Chr(13) & Chr(10) & _
                                            "2 results should be recorded during the 15 months prior to the audit date." & Chr(13) & Chr(10) & _
                                            Chr(13) & Chr(10) & _
                                            "Expand this criteria for details of when results were recorded." & Chr(13) & Chr(10) & _
                                            resultCategory
                        End If
                        ' Names the newest result's date so the fail list shows how recent the
                        ' single result was.
                        ret.FailReason = "2 results should be recorded during the 15 months prior to the audit date. The last result was recorded on " & result_date.ToString("dd/MM/yyyy")
                    End If
                End If
            Else
                ' Even the newest result predates FifteenStart, so no result falls in the window.
                ImageIndex = 13
                resultColour = Drawing.Color.Red
                treeText = Subject & " not recorded"
                If IncludeRCDesc Then
                    Dim fullDesc As String = readcodes.GetDescription(ret.ReadCode)
                    If fullDesc = "" Then fullDesc = ret.ReadCode
                    resultComment = "Last " & Subject & ": " & fullDesc & " recorded on " & ret.ResultDateString & Chr(13) & Chr(10) & _
                                    Chr(13) & Chr(10) & _
                                    "No result recorded within 15 months of the audit date." & Chr(13) & Chr(10) & _
                                    "2 results should be recorded during the 15 months prior to the audit date." & Chr(13) & Chr(10) & _
                                    Chr(13) & Chr(10) & _
                                    "Read code: " & ret.ReadCode
                Else
                    resultComment = "Last " & Subject & " recorded on " & ret.ResultDateString & Chr(13) & Chr(10) & _
                                    Chr(13) & Chr(10) & _
                                    "No result recorded within 15 months of the audit date." & Chr(13) & Chr(10) & _
                                    "2 results should be recorded during the 15 months prior to the audit date." & Chr(13) & Chr(10) & _
                                    Chr(13) & Chr(10) & _
                                    "Read code: " & ret.ReadCode
                End If
                ret.FailReason = "2 results should be recorded during the 15 months prior to the audit date. The last result was recorded on " & ret.ResultDateString
                ret.pass = False
            End If
        Else
            ' No matching row at all; ResultDate and ReadCode keep their defaults.
            ImageIndex = 13
            resultColour = Drawing.Color.Red
            treeText = Subject & " not recorded"
            resultComment = "No entry recorded ever" & Chr(13) & Chr(10) & _
                            "2 results should be recorded during the 15 months prior to the audit date."
            ret.FailReason = "No result recorded within 15 months of the audit date. 2 results should be recorded during the 15 months prior to the audit date. No result was recorded ever."
            ret.pass = False
        End If
        ' The condition reduces to pass or not noTextOnFail. A Nothing pNode never gets a node,
        ' which lets look-ups run without tree output.
        If Not pNode Is Nothing And (ret.pass Or (Not ret.pass And Not noTextOnFail)) Then
            ret.ResultNode = addNode(pNode, ImageIndex, treeText, resultComment, Subject, resultColour, vNode)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Debug counterpart of DoSixMonthAudit. It lists every matching row as an event, comments on
    ''' the rows that decided the result, and also returns the newest row's Value.
    ''' </summary>
    Protected Function DebugSixMonthAudit(ByVal Criteria As String, ByVal p As EScroSVNew.ServiceDebug.DebugPatient, ByVal RCtable As DataTable, ByVal Query As String, ByVal NewThisYear As Boolean) As SixMonthAuditResult
        'Create the variables that we will need and instantiate the classes
        Dim ret As New SixMonthAuditResult
        Dim rRows() As DataRow = RCtable.Select(Query, "StartDate DESC")

        Dim debug As EScroSVNew.ServiceDebug.debugCriteria
        debug = p.newCriteria(Criteria, Query)
        Dim debugComment As String = ""
        If rRows.Length > 0 Then
            Dim Passed As Boolean = False
            Dim result_date As Date = CDate(rRows(0)("StartDate")).Date
            ret.ResultDate = result_date
            ret.ReadCode = CStr(rRows(0)("ReadCode"))
            ret.value = CStr(rRows(0)("Value"))

            ' When every entry falls on one date, or NewThisYear is set, the newest row decides:
            ' it passes if on or after FifteenStart or if NewThisYear is set. The remaining rows
            ' are listed without a comment.
            If result_date = CDate(rRows(rRows.GetUpperBound(0))("StartDate")).Date Or NewThisYear Then
                For Each r_sMonthRes As DataRow In rRows
                    Dim RecDate As Date = CDate(r_sMonthRes("StartDate")).Date
                    debugComment = ""
                    If RecDate >= FifteenStart Or NewThisYear Then
                        If Not Passed Then
                            Passed = True
                            ret.pass = True
                            debug.passed = True
                            debugComment = "Passed: Most recent result, only one required"
                        End If
                    Else
                        If Not Passed Then
                            Passed = True
                            debugComment = "Failed: The first result must be recorded after " & FifteenStart.ToString("dd/MM/yyyy")
                        End If
                    End If
                    debug.addEvent(CStr(r_sMonthRes("ReadCode")), RecDate, "", CStr(r_sMonthRes("Source")), debugComment)
                Next
            Else
                ' Only the newest row is tested against FifteenStart here. The next distinct date
                ' then passes whatever its age, whereas DoSixMonthAudit skips rows before
                ' FifteenStart. Events are buffered as DebugDateEvent objects so debug.passed can
                ' be set before they are added.
                If result_date >= FifteenStart Then
                    Dim evts As Collection(Of DebugDateEvent) = Nothing
                    Dim auditpass As Boolean = False
                    Dim prevDate As New Date
                    Dim iscurrent As Boolean = True
                    Dim resultNumber As Integer = 0
                    evts = New Collection(Of DebugDateEvent)
                    For Each r_sMonthRes As DataRow In rRows
                        Dim RecDate As Date = CDate(r_sMonthRes("StartDate")).Date
                        debugComment = ""
                        ret.pass = False
                        'The first result gets added but not counted
                        If iscurrent Then
                            If Not RecDate = prevDate Then
                                If resultNumber = 0 Then
                                    debugComment = "The most recent result being used for validation"
                                    resultNumber += 1
                                    prevDate = RecDate
                                Else
                                    debugComment = "Passed: 2nd result during 15 months prior to audit period."
                                    auditpass = True
                                    resultNumber += 1
                                    iscurrent = False
                                End If
                            End If
                        End If
                        evts.Add(New DebugDateEvent(CStr(r_sMonthRes("ReadCode")), RecDate, CStr(r_sMonthRes("Source")), debugComment))
                    Next
                    If Not evts Is Nothing Then
                        debug.passed = auditpass
                        ret.pass = auditpass
                        For Each R As DebugDateEvent In evts
                            debug.addEvent(R.ReadCode, R.StartDate, "", R.Source, R.Comment)
                        Next
                    End If
                Else
                    ' The newest result already predates FifteenStart, so the criterion fails and
                    ' only the first row is commented.
                    Dim prevDate As New Date
                    debug.passed = False
                    For Each r_sMonthRes As DataRow In rRows
                        Dim RecDate As Date = CDate(r_sMonthRes("StartDate")).Date
                        debugComment = ""
                        If Not RecDate = prevDate Then
                            If Not Passed Then
                                debugComment = "Failed: More than 15 months before audit date"
                                Passed = True
                            End If
                        End If
                        prevDate = RecDate
                        debug.addEvent(CStr(r_sMonthRes("ReadCode")), RecDate, "", CStr(r_sMonthRes("Source")), debugComment)
                    Next
                End If

            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Shows the payment report over the whole audit table. It passes the practice details, the
    ''' five Payments rates and AuditEnd as report parameters, and their names must match the
    ''' parameters the report defines.
    ''' </summary>
    Private Sub PaymentReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPayment.Click, BtnPayment.Click
        Dim f As New EScroSVNew.Reports
        Dim r As New hi_diabetesPayment
        f.Text = "EScro SV - Diabetes Management Payment Report"
        f.CrystalReportViewer1.ReportSource = r
        r.SetDataSource(_AuditTable)
        r.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        r.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        r.ParameterFields("NotOnInsulin").CurrentValues.AddValue(Payments.NotOnInsulin.NoInsulin)
        r.ParameterFields("OnInsulinPP").CurrentValues.AddValue(Payments.InsulinDependants.FullCare.InsulinFC)
        r.ParameterFields("OnInsulinSC").CurrentValues.AddValue(Payments.InsulinDependants.SharedCare.InsulinSC)
        r.ParameterFields("Lower").CurrentValues.AddValue(Payments.ScreeningLower)
        r.ParameterFields("Higher").CurrentValues.AddValue(Payments.ScreeningHigher)
        r.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)

        f.Show()
    End Sub

    ''' <summary>
    ''' Shows the register over the whole audit table with the practice details and AuditEnd.
    ''' </summary>
    Private Sub RegisterReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuRegister.Click, BtnRegister.Click
        Dim f As New EScroSVNew.Reports
        Dim r As New hi_DiabetesRegister
        f.Text = "EScro SV Tool - Diabetic Register"
        f.CrystalReportViewer1.ReportSource = r
        r.SetDataSource(_AuditTable)
        r.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        r.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        r.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        f.Show()
    End Sub

    ''' <summary>
    ''' Clears the base service, then every group counter through counts. A new empty exclusions
    ''' node replaces the old one so earlier excluded patients are not shown again.
    ''' </summary>
    Public Overrides Sub ResetService()
        MyBase.ResetService()
        counts.Reset()
        Exclusions = New System.Windows.Forms.TreeNode()
    End Sub

    ''' <summary>
    ''' Warns, without blocking, when AuditEnd is not today. The data runs only to AuditEnd, while
    ''' the month, six-month and annual start parameters below are taken from the current date.
    ''' </summary>
    Private Sub ReviewReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuReview.Click, btnReviews.Click
        If Now.Date <> AuditEnd.Date Then
            MessageBox.Show("This report will be based on information recorded on or before " & AuditEnd.ToString("dd MMM yyyy") & " it is recommended that you restart the SV tool and ")
        End If

        Dim f As New EScroSVNew.Reports
        Dim r As New hi_Diabetes_Reviews
        f.Text = "EScro SV Tool - Diabetic Reviews"
        f.CrystalReportViewer1.ReportSource = r
        r.SetDataSource(_AuditTable)
        r.ParameterFields("PracticeName").CurrentValues.AddValue(SVToolMain.PracticeName)
        r.ParameterFields("PracticeCode").CurrentValues.AddValue(SVToolMain.PracticeCode)
        r.ParameterFields("AuditEnd").CurrentValues.AddValue(AuditEnd)
        r.ParameterFields("MonthStart").CurrentValues.AddValue(New Date(Now.Year, Now.Month, 1))
        r.ParameterFields("SixMonthStart").CurrentValues.AddValue(Now.AddMonths(-6))
        r.ParameterFields("AnnualStart").CurrentValues.AddValue(Now.AddMonths(-12))

        f.Show()
    End Sub

    ''' <summary>
    ''' UpliftedValue for all insulin-dependent patients, rounded to two places. Example: 10 such
    ''' patients give 0.11.
    ''' </summary>
    Public ReadOnly Property UpliftPercentage() As Decimal
        Get
            Return Decimal.Round(UpliftedValue(InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value), 2)
        End Get
    End Property

    ''' <summary>
    ''' Plain-text form of the CompleteAudit summary and income figures, built from the same
    ''' counters. The rates are literals equal to the Payments constants, so the two must be kept in
    ''' step.
    ''' </summary>
    Public Overrides ReadOnly Property Summary() As String
        Get
            Dim summaryText As String = "Diabetes" & vbCrLf & vbCrLf & "Diabetics not on insulin" & vbCrLf & vbCrLf & "Number of patients in this group: " & NotOnInsulinCounts.Patients.Value
            If NotOnInsulinCounts.Patients.Value > 0 Then
                summaryText = summaryText & vbCrLf & "Number of patients achieving an upper pass for screening: " & NotOnInsulinCounts.ScreeningFull.Value & _
                              vbCrLf & "Number of patients achieving a lower pass for screening: " & NotOnInsulinCounts.ScreeningPart.Value & _
                              vbCrLf & "Number of patients failing screening: " & NotOnInsulinCounts.ScreeningFail.Value
            End If
            summaryText = summaryText & vbCrLf & vbCrLf & "Insulin Dependant Diabetics on practice programme" & vbCrLf & vbCrLf & "Number of patients in this group: " & InsulinFullCareCounts.Patients.Value
            If InsulinFullCareCounts.Patients.Value > 0 Then
                summaryText = summaryText & vbCrLf & "Number of patients achieving an upper pass for screening: " & InsulinFullCareCounts.ScreeningFull.Value & _
                              vbCrLf & "Number of patients achieving a lower pass for screening: " & InsulinFullCareCounts.ScreeningPart.Value & _
                              vbCrLf & "Number of patients failing screening: " & InsulinFullCareCounts.ScreeningFail.Value
            End If
            summaryText = summaryText & vbCrLf & vbCrLf & "Insulin Dependant Diabetics on shared care programme" & vbCrLf & vbCrLf & "Number of patients in this group: " & InsulinSharedCareCounts.Patients.Value
            If InsulinSharedCareCounts.Patients.Value > 0 Then
                summaryText = summaryText & vbCrLf & "Number of patients achieving an upper pass for screening: " & InsulinSharedCareCounts.ScreeningFull.Value & _
                              vbCrLf & "Number of patients achieving a lower pass for screening: " & InsulinSharedCareCounts.ScreeningPart.Value & _
                              vbCrLf & "Number of patients failing screening: " & InsulinSharedCareCounts.ScreeningFail.Value
            End If
            Dim insulinTotal As Integer = InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value
            summaryText = summaryText & vbCrLf & vbCrLf & "Insulin Dependant Diabetics" & vbCrLf & vbCrLf & "Total number of insulin dependant diabetics: " & insulinTotal

            Dim screeningIncome As Decimal = CType(counts.ScreeningFull, Decimal) * 25 + CType(counts.ScreeningPart, Decimal) * 20
            Dim notOnInsulinIncome As Decimal = CType(NotOnInsulinCounts.Patients.Value, Decimal) * 35
            Dim fullCareIncome As Decimal = CType(InsulinFullCareCounts.Patients.Value, Decimal) * 55
            Dim sharedCareIncome As Decimal = CType(InsulinSharedCareCounts.Patients.Value, Decimal) * 25

            summaryText = summaryText & vbCrLf & vbCrLf & "Screening Payments" & vbCrLf & vbCrLf & "Total income currently available for screening: £" & screeningIncome.ToString("F2") & _
                          vbCrLf & "Possible additional income if all patients achieve a lower pass: £" & (CType(counts.ScreeningFail, Decimal) * 20).ToString("F2") & _
                          vbCrLf & "Possible additional income if all patients achieve a higher pass: £" & (CType(counts.ScreeningFail, Decimal) * 25 + CType(counts.ScreeningPart, Decimal) * 5).ToString("F2") & _
                          vbCrLf
            summaryText = summaryText & vbCrLf & vbCrLf & "Additional Care Type Payments" & vbCrLf & vbCrLf & "Non-insulin dependant income: £" & notOnInsulinIncome.ToString("F2") & _
                          vbCrLf & "Insulin dependant diabetics on practice care income: £" & fullCareIncome.ToString("F2") & _
                          vbCrLf & "Insulin dependant diabetics on shared care income: £" & sharedCareIncome.ToString("F2") & _
                          vbCrLf & "Total income currently available for treatment groups: £" & (sharedCareIncome + fullCareIncome + notOnInsulinIncome).ToString("F2")
            summaryText = summaryText & vbCrLf & "Total" & vbCrLf & "Total payment for diabetes: £" & (screeningIncome + notOnInsulinIncome + fullCareIncome + sharedCareIncome).ToString("F2")
            Return summaryText
        End Get
    End Property

    ''' <summary>
    ''' Upper bound of the Wilson score interval at z = 1.95996 (about 95 percent) for results
    ''' successes out of Patients times 3 trials. The proportion is rounded to four places first,
    ''' and a proportion of exactly 1 returns 1. Example: 10 patients and 15 results give proportion
    ''' 0.5 and a bound of about 0.6685. Patients must be above 0, since a zero trial count makes
    ''' the Decimal division throw.
    ''' </summary>
    Protected Function CorrectPercentageUpper(ByVal Patients As Integer, ByVal results As Integer) As Decimal
        Dim z As Decimal = 1.95996D
        Dim zSquared As Decimal = z * z
        Dim trials As Decimal = Patients * 3
        Dim proportion As Decimal = Math.Round(results / trials * 10000) / 10000
        Dim complement As Decimal = 1 - proportion
        Dim numerator As Decimal = CDec(CDbl(2 * trials * proportion + zSquared) + CDbl(z) * Math.Sqrt(CDbl(zSquared + 4 * trials * proportion * complement)))
        Dim denominator As Decimal = 2 * (trials + zSquared)
        Dim upper As Decimal = numerator / denominator
        If proportion = 1 Then upper = 1
        Return upper
    End Function

    ''' <summary>
    ''' Same Wilson upper bound with the proportion fixed at 0.55, returned as its excess over 0.6,
    ''' floored at 0. Example: 10 patients give 30 trials, a bound near 0.712 and a result near
    ''' 0.112. With 0 patients the bound is 1 and the result 0.4. With 1000 patients the bound is
    ''' near 0.568, so the result is 0.
    ''' </summary>
    Protected Function UpliftedValue(ByVal Patients As Integer) As Decimal
        Dim z As Decimal = 1.95996D
        Dim zSquared As Decimal = z * z
        Dim trials As Decimal = Patients * 3
        Dim proportion As Decimal = 0.55D
        Dim complement As Decimal = 1 - proportion
        Dim numerator As Decimal = CDec(CDbl(2 * trials * proportion + zSquared) + CDbl(z) * Math.Sqrt(CDbl(zSquared + 4 * trials * proportion * complement)))
        Dim denominator As Decimal = 2 * (trials + zSquared)
        Dim upper As Decimal = numerator / denominator
        If proportion = 1 Then upper = 1
        If upper - 0.6D > 0 Then
            Return upper - 0.6D
        Else
            Return 0
        End If
    End Function

    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Immutable holder for one debug event. It lets DebugSixMonthAudit collect events, decide the
    ''' pass, and only then add them to the criterion.
    ''' </summary>
    Protected Class DebugDateEvent
        Private d_StartDate As Date
        Private d_ReadCode As String
        Private d_Comment As String
        Private d_Source As String

        Public Sub New(ByVal ReadCode As String, ByVal StartDate As Date, ByVal Source As String, ByVal Comment As String)
            d_ReadCode = ReadCode
            d_StartDate = StartDate
            d_Source = Source
            d_Comment = Comment
        End Sub

        Public ReadOnly Property ReadCode() As String
            Get
                Return d_ReadCode
            End Get
        End Property

        Public ReadOnly Property StartDate() As Date
            Get
                Return d_StartDate
            End Get
        End Property

        Public ReadOnly Property Comment() As String
            Get
                Return d_Comment
            End Get
        End Property

        Public ReadOnly Property Source() As String
            Get
                Return d_Source
            End Get
        End Property
    End Class

End Class
