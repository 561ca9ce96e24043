' Sets up the diabetes audit service over a supplied audit table by passing it to the base service
' with the name "Diabetes" and turning on screening. It gives the Payment, Register and Reviews
' reports a menu item and a button each. It then loads the Read code groups, each code carrying a
' label and a value, plus the care-value codes used for recorded measurements. Three per-category
' count objects are gathered into one totals object when the instance is created.
Option Strict Off
Option Explicit On

Imports EScroSVNew

Partial Public Class hi_Diabetes
    Inherits EnhancedService

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls with Handles clauses; each report gets
    ''' a matching menu item and button pair.
    ''' </summary>
    Private WithEvents MenuPayment As New ToolStripMenuItem("Payment")
    Private WithEvents BtnPayment As New Button
    Private WithEvents MenuRegister As New ToolStripMenuItem("Register")
    Private WithEvents BtnRegister As New Button
    Private WithEvents MenuReview As New ToolStripMenuItem("Reviews")
    Private WithEvents btnReviews As New Button

    Private Exclusions As New TreeNode
    ''' <summary>
    ''' Created by field initializers, which run in declaration order, so these three exist before
    ''' the totals field below is built from them.
    ''' </summary>
    Protected NotOnInsulinCounts As New DiabetesCounts
    Protected InsulinFullCareCounts As New DiabetesCounts
    Protected InsulinSharedCareCounts As New DiabetesCounts

    ''' <summary>
    ''' The array order is not-on-insulin, insulin full care, then insulin shared care; keep this
    ''' declaration after the three count fields so it never receives uninitialised fields.
    ''' </summary>
    Protected counts As New totalCounts(New DiabetesCounts() {NotOnInsulinCounts, InsulinFullCareCounts, InsulinSharedCareCounts})

    Public Sub New(ByVal AuditTable As DataTable)
        MyBase.New(AuditTable, "Diabetes", False)
        ' Set after the base constructor returns, so the base constructor itself runs before this
        ' flag is switched on.
        _UseScreening = True

        ' The menu order Payment, Fails, Register, Reviews matches the button order passed at the
        ' end of the constructor.
        AddReportMenuItems(New ToolStripMenuItem() {MenuPayment, menuFails, MenuRegister, MenuReview})
        Scripts.Add("060101%", "Insulin")

        'create Read code lists
        With readcodes
            ' Each trigger pairs a diagnosis label with a value from 1 to 4 and one code; the
            ' pattern-only trigger below has no label.
            .AddTrigger("Type 1 diabetes mellitus", 1, "C10E.")
            .AddTrigger("Type 2 diabetes mellitus", 2, "C10F.")
            .AddTrigger("Maturity onset diabetes of youth", 3, "C10C.")
            .AddTrigger("Diabetes mellitus - other", 4, "C10..")
            .AddTrigger("C10%")
            .Add("Resolved", "Diabetes Resolved", 0, "21263", "212H.")
            .Add("CareTypes", "Practice programme", 1, "66AP.")
            .Add("CareTypes", "Shared Care", 2, "66AQ.")
            .Add("CareTypes", "Hospital Care", 3, "66AU.")
            ' Diet-only and oral treatment share value 1, and both insulin forms share value 2, so
            ' entries group by insulin use rather than by exact treatment.
            .Add("Treatment", "On diet only", 1, "66A3.")
            .Add("Treatment", "On oral treatment", 1, "66A4.")
            .Add("Treatment", "On insulin", 2, "66A5.")
            .Add("Treatment", "On insulin and oral treatment", 2, "66AV.")

            ' The unlabelled value-0 entry holds the broad ethnicity patterns, and each named
            ' category below adds one specific code with value 1.
            .Add("Ethnicity", "", 0, "9i%", "9S%")
            .Add("Ethnicity", "Other British", 1, "9i0..")
            .Add("Ethnicity", "Irish", 1, "9i1..")
            .Add("Ethnicity", "Any other White background", 1, "9i2..")
            .Add("Ethnicity", "Scottish", 1, "9i21.")
            .Add("Ethnicity", "Any mixed background", 1, "9i6..")
            .Add("Ethnicity", "Indian", 1, "9i7..")
            .Add("Ethnicity", "Pakistani", 1, "9i8..")
            .Add("Ethnicity", "Bangladeshi", 1, "9i9..")
            .Add("Ethnicity", "Any other Asian background", 1, "9iA..")
            .Add("Ethnicity", "Caribbean", 1, "9iB..")
            .Add("Ethnicity", "African", 1, "9iC..")
            .Add("Ethnicity", "Any other Black background", 1, "9iD..")
            .Add("Ethnicity", "Chinese", 1, "9iE..")
            .Add("Ethnicity", "Any other Ethnic background", 1, "9iF..")
            .Add("Ethnicity", "Ethnic category not stated", 1, "9iG..")
            .Add("Height", "", 0, "229..")
            ' CareValues maps a display name to a single code. For BMI the group uses the pattern
            ' "22K%" but the care value uses the exact "22K..".
            CareValues.Add("Height", "229..")
            .Add("Weight", "", 0, "22A..")
            CareValues.Add("Weight", "22A..")
            .Add("BMI", "", 0, "22K%")
            CareValues.Add("BMI", "22K..")
            .Add("BP", "", 1, "2469.")
            .Add("BP", "", 2, "246A.")
            CareValues.Add("Systolic", "2469.")
            CareValues.Add("Diastolic", "246A.")
            .Add("HbA1c", "", 0, "44TB.", "42W..", "42c..")
            ' Only "44TB." is a care value, although the HbA1c group at value 0 also holds "42W.."
            ' and "42c..".
            CareValues.Add("HbA1c", "44TB.")
            .Add("HbA1c", "", 1, "42W5.")
            ' Current smoker is the only labelled smoking status with value 0; every other
            ' labelled status has value 1, and the closing "137%" entry is unlabelled.
            .Add("Smoking", "Current Smoker", 0, "137R.")
            .Add("Smoking", "Never Smoked Tobacco", 1, "1371.")
            .Add("Smoking", "Ex Smoker", 1, "137S.")
            .Add("Smoking", "Ex-trivial Smoker", 1, "1377.")
            .Add("Smoking", "Ex-light Smoker", 1, "1378.")
            .Add("Smoking", "Ex-moderate Smoker", 1, "1379.")
            .Add("Smoking", "Ex-heavy Smoker", 1, "137A.")
            .Add("Smoking", "Ex-very heavy Smoker", 1, "137B.")
            .Add("Smoking", "Stopped Smoking", 1, "137K.")
            .Add("Smoking", "Current non-smoker", 1, "137L.")
            .Add("Smoking", "", 0, "137%")
            .Add("SmokeCess", "", 0, "8CAL.")
            .Add("eGFR", "", 0, "451F.", "451E.")
            CareValues.Add("eGFR", "451F.")
            .Add("TotChol", "", 0, "44PH.", "44P..")
            CareValues.Add("Tot Chol", "44PH.")
            .Add("Amputation", "", 0, "7L062", "7L064", "7L07.")
            .Add("FootPulse", "", 0, "24EB.", "24EA.", "24FB.", "24FA.", "24EF.", "24EE.", "24FF.", "24FE.")
            .Add("FootSens", "", 0, "29BB.", "29B9.", "29BC.", "29BA.")
            .Add("FootRisk", "", 0, "2G5E.", "2G5F.", "2G5G.", "2G5H.")
            .Add("FootRisk", "", 0, "2G5I.", "2G5J.", "2G5K.", "2G5L.")
            .Add("UrinMicro", "", 1, "46N4.", "46TC.", "44lD.")
            .Add("UrinMicro", "", 2, "4674.", "4675.", "4676.", "4678.")
            .Add("Albumin", "Urine Protein Normal", 1, "46N1.")
            .Add("Albumin", "Microalbuminuria", 2, "R1103")
            .Add("Albumin", "Albuminuria", 3, "R1100")
            .Add("ACE/A2", "ACE inhibitor prophylaxis", 0, "8B6B.")
            .Add("ACE/A2", "Angiotensin II antagonist prophylaxis", 0, "8B6E.")
            .Add("ACEnot", "contraindicated", 0, "8I28.")
            .Add("ACEnot", "declined", 0, "8I3D.")
            .Add("ACEnot", "causing adverse effects", 0, "U60C4")
            .Add("A2not", "contraindicated", 0, "8I2H.")
            .Add("A2not", "declined", 0, "8I3P.")
            .Add("A2not", "causing adverse effects", 0, "U60CB")
            .Add("ManPlan", "", 0, "66AR.")
            .Add("Alcohol", "", 0, "136%")
            .Add("discussed", "", 0, "6719.")
        End With

        ' The button captions are set before the buttons are handed to AddReportButtons.
        BtnPayment.Text = "Payment"
        BtnRegister.Text = "Register"
        btnReviews.Text = "Reviews"
        AddReportButtons(New Button() {BtnPayment, BtnFails, BtnRegister, btnReviews})

    End Sub


    ''' <summary>
    ''' These start dates keep the default Date value until something assigns them.
    ''' </summary>
    Private FifteenStart As Date
    Private EightStart As Date
    Private LocusStart As Date

End Class
