' Builds the diabetes service's plain-text report and works out its payments. The Summary property
' reads three per-group count objects (not on insulin, insulin on practice programme, insulin on
' shared care), writes screening and outcome figures for each, and then prices screening and
' outcomes using the constants in the nested Payments class. Insulin-dependent outcome bands come
' from a combined pass ratio plus an allowance from UpliftedValue, so that function must be called
' before the insulin bands are chosen. DiabetesCounts declares the counters each group object
' holds.
Imports EScroSVNew


Partial Public Class hi_Diabetes
    Inherits EnhancedService


    Public Overloads Overrides ReadOnly Property Summary() As String
        Get

            ' The report is built by appending to one string; sections are separated by a blank
            ' line, so each new section starts with two vbCrLf.
            Dim ReturnString As String = "Diabetes" & vbCrLf & vbCrLf
            ReturnString &= "Diabetics not on insulin" & vbCrLf & vbCrLf
            ReturnString &= "Number of patients in this group: " & NotOnInsulinCounts.Patients.Value
            ' Detail lines are written only for a non-empty group, so an empty group shows just
            ' its zero count and no outcome ratio.
            If NotOnInsulinCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & "Number of patients achieving an upper pass for screening: " & NotOnInsulinCounts.ScreeningFull.Value
                ReturnString &= vbCrLf & "Number of patients achieving a lower pass for screening: " & NotOnInsulinCounts.ScreeningPart.Value
                ReturnString &= vbCrLf & "Number of patients failing screening: " & NotOnInsulinCounts.ScreeningFail.Value
                ' The denominator assumes three outcomes per patient, matching the three Outcome
                ' counters in DiabetesCounts; for example, 20 patients gives "x/60".
                ReturnString &= vbCrLf & "Total outcomes passed: " & NotOnInsulinCounts.TotalOutcomesPassed & "/" & NotOnInsulinCounts.Patients.Value * 3
                ' The pass ratio is a fraction from 0 to 1, so it is scaled by 100 and shown with
                ' no decimals; 14/30 prints as "47%".
                ReturnString &= vbCrLf & "Percentage of outcomes passed: " & (100 * NotOnInsulinCounts.PercentageOutcomesPassed).ToString("0") & "%"
            End If

            ReturnString &= vbCrLf & vbCrLf & "Insulin Dependant Diabetics on practice programme" & vbCrLf & vbCrLf
            ReturnString &= "Number of patients in this group: " & InsulinFullCareCounts.Patients.Value
            If InsulinFullCareCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & "Number of patients achieving an upper pass for screening: " & InsulinFullCareCounts.ScreeningFull.Value
                ReturnString &= vbCrLf & "Number of patients achieving a lower pass for screening: " & InsulinFullCareCounts.ScreeningPart.Value
                ReturnString &= vbCrLf & "Number of patients failing screening: " & InsulinFullCareCounts.ScreeningFail.Value
            End If

            ReturnString &= vbCrLf & vbCrLf & "Insulin Dependant Diabetics on shared care programme" & vbCrLf & vbCrLf
            ReturnString &= "Number of patients in this group: " & InsulinSharedCareCounts.Patients.Value
            If InsulinSharedCareCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & "Number of patients achieving an upper pass for screening: " & InsulinSharedCareCounts.ScreeningFull.Value
                ReturnString &= vbCrLf & "Number of patients achieving a lower pass for screening: " & InsulinSharedCareCounts.ScreeningPart.Value
                ReturnString &= vbCrLf & "Number of patients failing screening: " & InsulinSharedCareCounts.ScreeningFail.Value
            End If

            ' Both insulin groups are pooled here, and again in the payment section below, because
            ' their outcome percentage is judged on the combined group.
            Dim AllInsulin As Integer = InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value

            ReturnString &= vbCrLf & vbCrLf & "Insulin Dependant Diabetics" & vbCrLf & vbCrLf
            ReturnString &= "Total number of insulin dependant diabetics: " & AllInsulin
            If AllInsulin > 0 Then
                ' In VB "/" gives a fractional result even with integer operands, so the ratio is
                ' not truncated before it is stored as Decimal.
                Dim QOFPercentage As Decimal = (InsulinFullCareCounts.TotalOutcomesPassed + InsulinSharedCareCounts.TotalOutcomesPassed) / (AllInsulin * 3)
                ReturnString &= vbCrLf & "Total outcomes passed: " & (InsulinFullCareCounts.TotalOutcomesPassed + InsulinSharedCareCounts.TotalOutcomesPassed) & "/" & AllInsulin * 3
                ReturnString &= vbCrLf & "Percentage of outcomes passed: " & (100 * QOFPercentage).ToString("0") & "%"
                ReturnString &= vbCrLf & "CIC: " & (100 * (QOFPercentage + UpliftPercentage)).ToString("0") & "%"
            End If


            ' Consultant tables follow, one per non-empty group. The last line of each has no
            ' trailing vbCrLf because the next section adds its own.
            If NotOnInsulinCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & vbCrLf & "Diabetics not on insulin: care discussed with consultant" & vbCrLf & vbCrLf
                ReturnString &= "Aged 16 to 25" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultant16to25_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultant16to25_total.Value & vbCrLf
                ReturnString &= "Aged 26 to 35" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultant26to35_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultant26to35_total.Value & vbCrLf
                ReturnString &= "Aged 36 to 45" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultant36to45_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultant36to45_total.Value & vbCrLf
                ReturnString &= "Aged 46 to 55" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultant46to55_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultant46to55_total.Value & vbCrLf
                ReturnString &= "Aged 56 to 65" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultant56to65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultant56to65_total.Value & vbCrLf
                ReturnString &= "Aged over 65" & vbCrLf
                ReturnString &= "Number of patients: " & NotOnInsulinCounts.WithConsultantOver65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & NotOnInsulinCounts.WithConsultantOver65_total.Value
            End If


            If InsulinFullCareCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & vbCrLf & "Insulin Dependant Diabetics on practice programme: care discussed with consultant" & vbCrLf & vbCrLf
                ReturnString &= "Aged 16 to 25" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultant16to25_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultant16to25_total.Value & vbCrLf
                ReturnString &= "Aged 26 to 35" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultant26to35_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultant26to35_total.Value & vbCrLf
                ReturnString &= "Aged 36 to 45" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultant36to45_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultant36to45_total.Value & vbCrLf
                ReturnString &= "Aged 46 to 55" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultant46to55_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultant46to55_total.Value & vbCrLf
                ReturnString &= "Aged 56 to 65" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultant56to65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultant56to65_total.Value & vbCrLf
                ReturnString &= "Aged over 65" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinFullCareCounts.WithConsultantOver65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinFullCareCounts.WithConsultantOver65_total.Value
            End If

            If InsulinSharedCareCounts.Patients.Value > 0 Then
                ReturnString &= vbCrLf & vbCrLf & "Insulin Dependant Diabetics on shared care programme: care discussed with consultant" & vbCrLf & vbCrLf
                ReturnString &= "Aged 16 to 25" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultant16to25_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultant16to25_total.Value & vbCrLf
                ReturnString &= "Aged 26 to 35" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultant26to35_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultant26to35_total.Value & vbCrLf
                ReturnString &= "Aged 36 to 45" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultant36to45_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultant36to45_total.Value & vbCrLf
                ReturnString &= "Aged 46 to 55" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultant46to55_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultant46to55_total.Value & vbCrLf
                ReturnString &= "Aged 56 to 65" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultant56to65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultant56to65_total.Value & vbCrLf
                ReturnString &= "Aged over 65" & vbCrLf
                ReturnString &= "Number of patients: " & InsulinSharedCareCounts.WithConsultantOver65_patients.Value & vbCrLf
                ReturnString &= "Total contacts: " & InsulinSharedCareCounts.WithConsultantOver65_total.Value
            End If

            ' Screening income is taken from the combined counts object rather than the three
            ' group objects, at the higher rate per full pass and the lower rate per part pass.
            Dim AdditionalScreeningIncome As Decimal = counts.ScreeningFull * Payments.ScreeningHigher + counts.ScreeningPart * Payments.ScreeningLower
            ' Decimal locals start at zero, so a group with no patients or below its lowest band
            ' adds nothing to the total at the end.
            Dim PaymentsNotOnInsulin, PaymentsInsulinfullCare, PaymentsInsulinShared, totalUplift, PercentageToUse As Decimal

            ReturnString += vbCrLf & vbCrLf & "Screening Payments" & vbCrLf & vbCrLf
            ReturnString += "Total income currently available for screening: £" + AdditionalScreeningIncome.ToString("F2")
            ' If every failing patient reached a lower pass, each would earn the lower rate; for
            ' example, 4 fails at £25 gives £100.
            ReturnString += vbCrLf & "Possible additional income if all patients achieve a lower pass: £" + (counts.ScreeningFail * Payments.ScreeningLower).ToString("F2")
            ' Fails move to the higher rate. Part passes gain only the difference between the
            ' higher and lower rates, which is ScreeningLower because the higher rate is twice the
            ' lower. For example, 4 fails and 2 part passes give 4×50 + 2×25 = £250.
            ReturnString += vbCrLf & "Possible additional income if all patients achieve a higher pass: £" + (counts.ScreeningFail * Payments.ScreeningHigher + counts.ScreeningPart * Payments.ScreeningLower).ToString("F2")

            ReturnString += vbCrLf & vbCrLf & "Outcome Payments" & vbCrLf

            Dim lowerPaymentRange As String = ""
            Dim higherPaymentRange As String = ""
            ' The band labels in this block are fixed text that mirrors the NotOnInsulin
            ' thresholds, so both must change together.
            If NotOnInsulinCounts.Patients.Value > 0 Then
                Dim percOutcomesPassed As Decimal = NotOnInsulinCounts.PercentageOutcomesPassed
                If percOutcomesPassed >= Payments.NotOnInsulin.OutcomeHighRangeStart Then
                    ' The payment is per patient, not per outcome; for example, 20 patients in the
                    ' top band give 20×50 = £1000.
                    PaymentsNotOnInsulin = (Payments.NotOnInsulin.OutcomesHigh * NotOnInsulinCounts.Patients.Value)
                    lowerPaymentRange = " (band 60%+)"
                ElseIf percOutcomesPassed >= Payments.NotOnInsulin.OutcomeLowRangeStart Then
                    PaymentsNotOnInsulin = (Payments.NotOnInsulin.OutcomesLow * NotOnInsulinCounts.Patients.Value)
                    lowerPaymentRange = " (band 40-59%)"
                Else
                    ' Below the low threshold, no payment is assigned and PaymentsNotOnInsulin
                    ' stays at zero.
                    lowerPaymentRange = " (band <40%)"
                End If
                ReturnString += vbCrLf & "Patients not on insulin" & lowerPaymentRange & ": £" + PaymentsNotOnInsulin.ToString("F2")
            Else
                ReturnString += vbCrLf & "Patients not on insulin: no patients"
            End If

            If InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value > 0 Then
                Dim PercentageAchieved As Decimal
                ' This is the same pooled ratio used for the insulin report figures: outcomes
                ' passed by both insulin groups over three per patient.
                PercentageAchieved = (InsulinFullCareCounts.TotalOutcomesPassed + InsulinSharedCareCounts.TotalOutcomesPassed) / ((InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value) * 3)
                ' The allowance depends only on the pooled patient count and is rounded to two
                ' places before it is added. For example, 10 patients gives about 0.112, stored as
                ' 0.11.
                totalUplift = UpliftedValue(InsulinFullCareCounts.Patients.Value + InsulinSharedCareCounts.Patients.Value)
                totalUplift = Decimal.Round(totalUplift, 2)
                PercentageToUse = PercentageAchieved + totalUplift
                ' With the allowance added, the ratio can exceed 1, so it is capped at 100% before
                ' banding.
                If PercentageToUse > 1 Then
                    PercentageToUse = 1
                End If

                ' Both insulin groups always fall in the same band, chosen from the pooled ratio.
                ' For example, 14/30 ≈ 0.467 plus 0.11 gives 0.577, which is at least 0.55, so 6
                ' practice patients earn 6×130 and 4 shared patients earn 4×15.
                If PercentageToUse >= Payments.InsulinDependants.OutcomeHighRangeStart Then
                    higherPaymentRange = " (band 55%+)"
                    PaymentsInsulinfullCare = Payments.InsulinDependants.FullCare.OutcomesHigh * InsulinFullCareCounts.Patients.Value
                    PaymentsInsulinShared = Payments.InsulinDependants.SharedCare.OutcomesHigh * InsulinSharedCareCounts.Patients.Value

                Else
                    If PercentageToUse >= Payments.InsulinDependants.OutcomeMedRangeStart Then
                        higherPaymentRange = " (band 45-54%)"
                        PaymentsInsulinfullCare = Payments.InsulinDependants.FullCare.OutcomesMed * InsulinFullCareCounts.Patients.Value
                        PaymentsInsulinShared = Payments.InsulinDependants.SharedCare.OutcomesMed * InsulinSharedCareCounts.Patients.Value
                    Else
                        If PercentageToUse >= Payments.InsulinDependants.OutcomeLowRangeStart Then
                            higherPaymentRange = " (band 30-44%)"
                            PaymentsInsulinfullCare = Payments.InsulinDependants.FullCare.OutcomesLow * InsulinFullCareCounts.Patients.Value
                            PaymentsInsulinShared = Payments.InsulinDependants.SharedCare.OutcomesLow * InsulinSharedCareCounts.Patients.Value
                        Else
                            ' Below the lowest threshold, both insulin payments stay at zero, but
                            ' the band label is still printed.
                            higherPaymentRange = " (band <30%)"
                        End If
                    End If
                End If

                ' Each insulin group prints its own line, even though the band was set from both
                ' groups together; an empty group prints "no patients" instead.
                If InsulinFullCareCounts.Patients.Value > 0 Then
                    ReturnString += vbCrLf & "Insulin dependant patients on practice prog. " & higherPaymentRange & ": £" + PaymentsInsulinfullCare.ToString("F2")
                Else
                    ReturnString += vbCrLf & "Insulin dependant patients on practice prog.: no patients"
                End If

                If InsulinSharedCareCounts.Patients.Value > 0 Then
                    ReturnString += vbCrLf & "Insulin dependant patients on shared care " & higherPaymentRange & ": £" + PaymentsInsulinShared.ToString("F2")
                Else
                    ReturnString += vbCrLf & "Insulin dependant patients on shared care: no patients"
                End If

            End If

            ' The grand total adds screening income to all three outcome payments. Any group that
            ' was skipped contributes its initial zero.
            ReturnString += vbCrLf & "Total" & vbCrLf & "Total payment for diabetes: £" + (AdditionalScreeningIncome + PaymentsNotOnInsulin + PaymentsInsulinfullCare + PaymentsInsulinShared).ToString("F2")

            Return ReturnString

        End Get
    End Property



    ''' <summary>
    ''' Returns the upper end of a Wilson score interval at the two-sided 95% normal value z,
    ''' treating Patients×3 as the trial count and results as successes. Patients must be above
    ''' zero, because with zero the Decimal division raises an error. The observed ratio is rounded
    ''' to four places first, so 14 of 30 is used as 0.4667.
    ''' </summary>
    Protected Function CorrectPercentageUpper(ByVal Patients As Integer, ByVal results As Integer) As Decimal

        Dim Pobs, WaldCentre, WaldUpper, qq, p1, z, aa, ZSquared, v, num3 As Decimal
        Pobs = 0.0
        v = 0.0
        qq = 0.0
        p1 = 0.0
        aa = 0.0
        z = 1.959960
        ZSquared = z * z
        num3 = Patients * 3
        Pobs = System.Math.Round((results / num3) * 10000) / 10000
        v = results / num3
        qq = 1 - Pobs
        WaldUpper = CType(2 * num3 * Pobs + ZSquared + z * Math.Sqrt(ZSquared + 4 * num3 * Pobs * qq), Decimal)
        aa = 2 * (num3 + ZSquared)
        WaldCentre = WaldUpper / aa
        ' When the ratio is exactly 1, the result is set to exactly 1 so that rounding through the
        ' Double square root cannot leave it slightly off.
        If Pobs = 1 Then WaldCentre = 1
        Return WaldCentre
    End Function

    ''' <summary>
    ''' Applies the same Wilson upper-bound formula with a fixed observed ratio of 0.55 over
    ''' Patients×3 trials. It returns how far that bound exceeds 0.6, or zero. The bound shrinks as
    ''' the count grows, so small groups get the largest allowance: 10 patients give a bound of
    ''' about 0.712, and therefore 0.112.
    ''' </summary>
    Protected Function UpliftedValue(ByVal Patients As Integer) As Decimal

        Dim Pobs, WaldCentre, WaldUpper, qq, p1, z, aa, ZSquared, v, num3 As Decimal
        Pobs = 0.0
        v = 0.0
        qq = 0.0
        p1 = 0.0
        aa = 0.0
        z = 1.959960
        ZSquared = z * z
        num3 = Patients * 3
        Pobs = 0.55
        qq = 1 - Pobs
        ' Math.Sqrt works on Double, so the Decimal operands are converted, and the whole result
        ' is converted back to Decimal.
        WaldUpper = CType(2 * num3 * Pobs + ZSquared + z * Math.Sqrt(ZSquared + 4 * num3 * Pobs * qq), Decimal)
        aa = 2 * (num3 + ZSquared)
        WaldCentre = WaldUpper / aa
        If Pobs = 1 Then WaldCentre = 1
        ' Any bound at or below 0.6 yields zero, so larger groups receive no uplift.
        If WaldCentre - 0.6D > 0 Then
            Return WaldCentre - 0.6D
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Only the text Summary carries this service's results; this property returns an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property SummaryData() As String
        Get
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' Money values are amounts in pounds per patient. Thresholds are fractions from 0 to 1,
    ''' compared against outcome pass ratios. The printed band labels in Summary repeat these
    ''' thresholds as text.
    ''' </summary>
    Protected Class Payments
        Public Const ScreeningHigher As Decimal = 50
        Public Const ScreeningLower As Decimal = 25

        Public Class NotOnInsulin
            Public Const OutcomesHigh As Decimal = 50
            Public Const OutcomesLow As Decimal = 37.5
            Public Const OutcomeHighRangeStart As Decimal = 0.6
            Public Const OutcomeLowRangeStart As Decimal = 0.4
        End Class

        Public Class InsulinDependants
            ''' <summary>
            ''' These thresholds are compared with the pooled insulin ratio after uplift and
            ''' capping, not with either care group's own ratio.
            ''' </summary>
            Public Const OutcomeHighRangeStart As Decimal = 0.55
            Public Const OutcomeMedRangeStart As Decimal = 0.45
            Public Const OutcomeLowRangeStart As Decimal = 0.3

            Public Class FullCare
                Public Const OutcomesHigh As Decimal = 130
                Public Const OutcomesMed As Decimal = 110.5
                Public Const OutcomesLow As Decimal = 49.4

            End Class

            ''' <summary>
            ''' Shared-care rates are much lower than practice-programme rates, but they use the
            ''' same three thresholds.
            ''' </summary>
            Public Class SharedCare
                Public Const OutcomesHigh As Decimal = 15
                Public Const OutcomesMed As Decimal = 12.75
                Public Const OutcomesLow As Decimal = 5.7

            End Class
        End Class


    End Class


    Partial Protected Class DiabetesCounts
        Inherits CountsClass

        ''' <summary>
        ''' Each counter is created through NewCount from the base class and read by Summary through
        ''' its Value.
        ''' </summary>
        Public Patients As CountItem = NewCount(), ScreeningFull As CountItem = NewCount(), ScreeningPart As CountItem = NewCount()
        Public ScreeningFail As CountItem = NewCount()
        Public ScrEthnicity As CountItem = NewCount(), ScrBMI As CountItem = NewCount(), ScrBloodPressure As CountItem = NewCount(), ScrHbA1c As CountItem = NewCount(), ScrSmokingStatus As CountItem = NewCount(), ScreGFR As CountItem = NewCount(), ScrCholesterol As CountItem = NewCount(), ScrMicroalbumin As CountItem = NewCount(), ScrFootScreening As CountItem = NewCount(), ScrFootRisk As CountItem = NewCount(), ScrFootPulse As CountItem = NewCount(), ScrFootSensation As CountItem = NewCount()
        Public ScrManagementPlan As CountItem = NewCount(), ScrACEorARB As CountItem = NewCount(), ScrAlcohol As CountItem = NewCount(), ScrCurrentTreatment As CountItem = NewCount(), ScrLocusOfCare As CountItem = NewCount(), ScrAlbuminExcretion As CountItem = NewCount(), ScrSmokingCessation As CountItem = NewCount()
        ''' <summary>
        ''' These three outcome counters are the basis for the "three outcomes per patient"
        ''' denominators used in Summary.
        ''' </summary>
        Public OutcomeHbA1c As CountItem = NewCount(), OutcomeCholseterol As CountItem = NewCount(), OutcomeBloodPressure As CountItem = NewCount()

        ''' <summary>
        ''' Consultant contact counters come in pairs per age band: distinct patients, and total
        ''' contacts for that band.
        ''' </summary>
        Public WithConsultant16to25_patients As CountItem = NewCount(), WithConsultant16to25_total As CountItem = NewCount(), WithConsultant26to35_patients As CountItem = NewCount(), WithConsultant26to35_total As CountItem = NewCount()
        Public WithConsultant36to45_patients As CountItem = NewCount(), WithConsultant36to45_total As CountItem = NewCount(), WithConsultant46to55_patients As CountItem = NewCount(), WithConsultant46to55_total As CountItem = NewCount(), WithConsultant56to65_patients As CountItem = NewCount(), WithConsultant56to65_total As CountItem = NewCount()
        Public WithConsultantOver65_patients As CountItem = NewCount(), WithConsultantOver65_total As CountItem = NewCount()

        ''' <summary>
        ''' Counts patients with a full or a part screening pass; failed screenings are not
        ''' included.
        ''' </summary>
        Public ReadOnly Property Claims() As Integer
            Get
                Return ScreeningFull.Value + ScreeningPart.Value
            End Get
        End Property
    End Class

End Class
