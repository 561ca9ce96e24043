Option Strict Off
Option Explicit On

Partial Public Class AuditData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class DiabetesPatientsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocusOfCare() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.LocusOfCareColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LocusOfCare' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.LocusOfCareColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CurrentTreatment() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.CurrentTreatmentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CurrentTreatment' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.CurrentTreatmentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FirstCheckupDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.FirstCheckupDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstCheckupDate' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.FirstCheckupDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DateTitle() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.DateTitleColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateTitle' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.DateTitleColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.IncludedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Type() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.TypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Type' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sex() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.SexColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sex' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.SexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property NodeID() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.NodeIDColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.NodeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property InsulinDependant() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.InsulinDependantColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InsulinDependant' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.InsulinDependantColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SeenByName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.SeenByNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeenByName' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.SeenByNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Resolved() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.ResolvedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Resolved' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.ResolvedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FirstDiagnosis() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.FirstDiagnosisColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstDiagnosis' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.FirstDiagnosisColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocusOfCareFlag() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.LocusOfCareFlagColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LocusOfCareFlag' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.LocusOfCareFlagColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Enabled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.EnabledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Enabled' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.EnabledColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OnInsulin() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.OnInsulinColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OnInsulin' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.OnInsulinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PaymentGroup() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.PaymentGroupColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PaymentGroup' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.PaymentGroupColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ScreeningItemsPassed() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.ScreeningItemsPassedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ScreeningItemsPassed' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.ScreeningItemsPassedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OutcomesPassed() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.OutcomesPassedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OutcomesPassed' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.OutcomesPassedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_BMI() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_BMIColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_BMI' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_BMIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_BP() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_BPColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_BP' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_BPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_HbA1c() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_HbA1cColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_HbA1c' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_HbA1cColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_SmokingStatus() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_SmokingStatusColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_SmokingStatus' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_SmokingStatusColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_SmokingCessation() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_SmokingCessationColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_SmokingCessation' in table 'DiabetesPatients' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_SmokingCessationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_eGFR() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_eGFRColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_eGFR' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_eGFRColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_Cholesterol() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_CholesterolColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_Cholesterol' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_CholesterolColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_FootScreen() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_FootScreenColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_FootScreen' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_FootScreenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_Alcohol() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_AlcoholColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_Alcohol' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_AlcoholColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_ManagementPlan() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_ManagementPlanColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_ManagementPlan' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_ManagementPlanColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Last_Seen_On() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Last_Seen_OnColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Last_Seen_On' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Last_Seen_OnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Next_Appointment() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Next_AppointmentColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Next_Appointment' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Next_AppointmentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Exclude_FootScreen() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Exclude_FootScreenColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Exclude_FootScreen' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Exclude_FootScreenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Exclude_Smoking() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.Exclude_SmokingColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Exclude_Smoking' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.Exclude_SmokingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property _Exclude_ACE_A2() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients._Exclude_ACE_A2Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Exclude_ACE/A2' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients._Exclude_ACE_A2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property IsDeducted() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.IsDeductedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IsDeducted' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.IsDeductedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DeductionDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatients.DeductionDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DeductionDate' in table 'DiabetesPatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatients.DeductionDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPatientKeyNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatients.PatientKeyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPatientKeyNull()
            Me(Me.tableDiabetesPatients.PatientKeyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCHINumberNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatients.CHINumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCHINumberNull()
            Me(Me.tableDiabetesPatients.CHINumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSurnameNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatients.SurnameColumn)
        End Function
        
    End Class
    
End Class
