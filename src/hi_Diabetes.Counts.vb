' Keeps the tallies for a diabetes service and the small records used while building them.
' DiabetesCounts extends the base counts class: it files consultant increments into age bands and
' turns the three outcome counters into a pass rate. totalCounts holds several DiabetesCounts and
' sums the same counters across them. Its sums are recomputed on every read and it resets all of
' them together. diabetesPatient tracks a patient's first and current diagnosis dates and copies
' them, with the read code, into a DataRow.
Imports System.Data
Imports System.Data.SqlClient
Imports EScroSVNew

Partial Public Class hi_Diabetes
    Inherits EnhancedService

#Region "CountsClass"
    Partial Protected Class DiabetesCounts
        Inherits EnhancedService.CountsClass

        'Consultants/Nurse Practitioners
        ''' <summary>
        ''' Cases are tested top to bottom and the first match wins, so each upper bound is
        ''' inclusive. For example, 25 counts as 16to25 and 26 as 26to35. Ages 15 and under,
        ''' including zero or negative values, are counted in no band.
        ''' </summary>
        Public Sub IncWithConsultant_Patients(ByVal age As Integer)
            Select Case age
                Case Is <= 15
                    'not counted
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
        ''' Uses the same bands as IncWithConsultant_Patients, including the inclusive upper bounds
        ''' and the uncounted 15-and-under range, but feeds the _total counters. Any change to a
        ''' band boundary must be made in both Select blocks, or patient and total figures for the
        ''' same age will land in different bands.
        ''' </summary>
        Public Sub IncWithConsultant_Total(ByVal age As Integer)
            Select Case age
                Case Is <= 15
                    'not counted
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
        ''' <summary>
        ''' Adds the Value of the three outcome counters. If each patient passes each outcome at
        ''' most once, this sum cannot exceed three times Patients.Value, which is the denominator
        ''' used below.
        ''' </summary>
        Public ReadOnly Property TotalOutcomesPassed As Integer
            Get
                Return OutcomeHbA1c.Value + OutcomeCholseterol.Value + OutcomeBloodPressure.Value
            End Get
        End Property
        ''' <returns>% Ch+BP+HbA1c that passed</returns>
        Public ReadOnly Property PercentageOutcomesPassed() As Decimal
            Get
                ' Returns -1 when there are no patients, which avoids a division by zero. Callers
                ' must treat -1 as "no data" rather than as a rate.
                If Patients.Value > 0 Then
                    ' Integer / Integer in Visual Basic yields a Double, so CDec converts the
                    ' ratio and Decimal.Round keeps two places using banker's rounding. The result
                    ' is the ratio itself, not multiplied by 100. For example, 12 passes over 10
                    ' patients gives 12 / 30 = 0.4.
                    Return Decimal.Round(CDec(TotalOutcomesPassed / (3 * Patients.Value)), 2)
                Else
                    Return -1
                End If
            End Get
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Combines several DiabetesCounts into one set of totals. It holds no counters of its own, and
    ''' every property adds up the matching counter of each held instance.
    ''' </summary>
    Protected Class totalCounts
        ''' <summary>
        ''' Constructing with no arguments gives an empty array, so every total below reads 0 and
        ''' Reset does nothing.
        ''' </summary>
        Private _DiabetesCountList() As DiabetesCounts
        Sub New(ByVal ParamArray DiabetesCountList() As DiabetesCounts)
            ' Stores the array reference that ParamArray supplies. The DiabetesCounts objects are
            ' shared with whoever created them, so their later increments show up here on the next
            ' read.
            _DiabetesCountList = DiabetesCountList
        End Sub

        ''' <summary>
        ''' Adds each instance's Claims as it stands, without .Value, whereas every other total
        ''' reads a counter's Value.
        ''' </summary>
        Public ReadOnly Property Claims() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.Claims
                Next
                Return returnValue
            End Get
        End Property
        ''' <summary>
        ''' Every total from here down follows the same pattern. It starts from 0, adds the matching
        ''' counter's Value from each held DiabetesCounts in construction order, and returns the
        ''' sum. Nothing is cached, so a total is only as current as the moment it is read.
        ''' </summary>
        Public ReadOnly Property Patients() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.Patients.Value
                Next
                Return returnValue
            End Get
        End Property
        ''' <summary>
        ''' The three screening totals are summed independently. Nothing here checks that they
        ''' relate to Patients or to each other.
        ''' </summary>
        Public ReadOnly Property ScreeningFull() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScreeningFull.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScreeningPart() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScreeningPart.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScreeningFail() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScreeningFail.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrEthnicity() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrEthnicity.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrBMI() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrBMI.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrBloodPressure() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrBloodPressure.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrHbA1c() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrHbA1c.Value
                Next
                Return returnValue
            End Get
        End Property

        ''' <summary>
        ''' Like the other screening totals, it is a plain sum across instances, with no weighting
        ''' by each instance's patient count.
        ''' </summary>
        Public ReadOnly Property ScrSmokingStatus() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrSmokingStatus.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScreGFR() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScreGFR.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrCholesterol() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrCholesterol.Value
                Next
                Return returnValue
            End Get
        End Property


        ''' <summary>
        ''' Sums ScrMicroalbumin separately from ScrAlbuminExcretion further down. The two are
        ''' distinct counters and are never added together here.
        ''' </summary>
        Public ReadOnly Property ScrMicroalbumin() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrMicroalbumin.Value
                Next
                Return returnValue
            End Get
        End Property
        ''' <summary>
        ''' The foot totals (screening, risk, pulse, sensation) are four separate sums. None of them
        ''' is derived from another.
        ''' </summary>
        Public ReadOnly Property ScrFootScreening() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrFootScreening.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrFootRisk() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrFootRisk.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrFootPulse() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrFootPulse.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrFootSensation() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrFootSensation.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrManagementPlan() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrManagementPlan.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrACEorARB() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrACEorARB.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrAlcohol() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrAlcohol.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrCurrentTreatment() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrCurrentTreatment.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrLocusOfCare() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrLocusOfCare.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrAlbuminExcretion() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrAlbuminExcretion.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property ScrSmokingCessation() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.ScrSmokingCessation.Value
                Next
                Return returnValue
            End Get
        End Property

        'Consultant Outcome
        Public ReadOnly Property OutcomeHbA1c() As Integer
            Get
                ' This outcome total and the two after it feed TotalOutcomesPassed below.
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.OutcomeHbA1c.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property OutcomeCholseterol() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.OutcomeCholseterol.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property OutcomeBloodPressure() As Integer
            Get
                Dim returnValue As Integer
                For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                    returnValue += DiabetesCount.OutcomeBloodPressure.Value
                Next
                Return returnValue
            End Get
        End Property
        Public ReadOnly Property TotalOutcomesPassed As Integer
            Get
                ' Adds the three aggregated outcome sums, which equals adding each held instance's
                ' TotalOutcomesPassed. Unlike DiabetesCounts, this class has no percentage
                ' property built on it.
                Return OutcomeHbA1c + OutcomeCholseterol + OutcomeBloodPressure
            End Get
        End Property

        ''' <summary>
        ''' Delegates to each held instance's Reset. Because the instances are shared references,
        ''' this also clears the counts seen by any other code that holds them.
        ''' </summary>
        Public Sub Reset()
            For Each DiabetesCount As DiabetesCounts In _DiabetesCountList
                DiabetesCount.Reset()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Holds one patient's diagnosis state alongside the DataRow it mirrors. Property changes reach
    ''' the row only when updateRow is called.
    ''' </summary>
    Private Class diabetesPatient
        Public patientKey As String
        ''' <summary>
        ''' Nothing for a Date is #12:00:00 AM# (Date.MinValue). The CurrentDiagnosis setter treats
        ''' that value as "first diagnosis not yet set".
        ''' </summary>
        Private d_FirstDiagnosis As Date = Nothing
        Private d_CurrentDiagnosis As Date
        Public diagCode As String
        Public tableRow As DataRow
        ''' <summary>
        ''' Requires tableRow to be assigned and to have Readcode, StartDate and FirstDiagnosis
        ''' columns. Unset dates are written as Date.MinValue, not DBNull.
        ''' </summary>
        Public Sub updateRow()
            tableRow.Item("Readcode") = diagCode
            tableRow.Item("StartDate") = d_CurrentDiagnosis
            tableRow.Item("FirstDiagnosis") = d_FirstDiagnosis
        End Sub
        Public Property CurrentDiagnosis() As Date
            Get
                Return d_CurrentDiagnosis
            End Get
            Set(ByVal Value As Date)
                ' Only the first assignment of CurrentDiagnosis also fills FirstDiagnosis. Setting
                ' date A and then date B leaves FirstDiagnosis at A and CurrentDiagnosis at B.
                If d_FirstDiagnosis = #12:00:00 AM# Then
                    d_FirstDiagnosis = Value
                End If
                d_CurrentDiagnosis = Value
            End Set
        End Property
        Public Property FirstDiagnosis() As Date
            Get
                Return d_FirstDiagnosis
            End Get
            Set(ByVal Value As Date)
                ' Overwrites the first diagnosis directly, with no check against CurrentDiagnosis.
                ' Setting it back to Nothing makes the next CurrentDiagnosis assignment fill it
                ' again.
                d_FirstDiagnosis = Value
            End Set
        End Property
    End Class
    Protected Class SixMonthAuditResult
        Inherits EnhancedService.AuditResult
        ''' <summary>
        ''' Defaults to Date.MinValue, so readers must compare against Nothing to tell a missing
        ''' previous result from a real one.
        ''' </summary>
        Public PreviousResult As Date = Nothing
    End Class

    ''' <summary>
    ''' Display a date event in the debug disaply.
    ''' </summary>
    Protected Class DebugDateEvent
        ''' <summary>
        ''' The fields are assigned only in the constructor, and the class exposes them through
        ''' read-only properties, so an event cannot be changed after creation.
        ''' </summary>
        Private d_StartDate As Date
        Private d_ReadCode As String
        Private d_Comment As String
        Private d_Source As String
        ''' <summary>
        ''' The parameter order is ReadCode, StartDate, Source, Comment. Source and Comment are both
        ''' strings, so swapping them at a call site compiles without error.
        ''' </summary>
        Sub New(ByVal ReadCode As String, ByVal StartDate As Date, ByVal Source As String, ByVal Comment As String)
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
