Option Strict Off
Option Explicit On

Partial Public Class AuditData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class DiabetesPatientsOldRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_BP() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_BPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_BP' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_BPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_HbA1c() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_HbA1cColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_HbA1c' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_HbA1cColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_Smoke() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_SmokeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_Smoke' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_SmokeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_eGFR() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_eGFRColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_eGFR' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_eGFRColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_Chol() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_CholColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_Chol' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_CholColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_UM() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_UMColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_UM' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_UMColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property S_Feet() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.S_FeetColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'S_Feet' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.S_FeetColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_HbA1c() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_HbA1cColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_HbA1c' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_HbA1cColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_Chol() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_CholColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_Chol' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_CholColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_BP() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_BPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_BP' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_BPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property _M_ACE_A2() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld._M_ACE_A2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_ACE/A2' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld._M_ACE_A2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_ManagementPlan() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_ManagementPlanColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_ManagementPlan' in table 'DiabetesPatientsOld' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_ManagementPlanColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_Alcohol() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_AlcoholColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_Alcohol' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_AlcoholColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_Treatment() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_TreatmentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_Treatment' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_TreatmentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_CareLocus() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_CareLocusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_CareLocus' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_CareLocusColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_Albumin() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_AlbuminColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_Albumin' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_AlbuminColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property M_Smoke() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.M_SmokeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'M_Smoke' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.M_SmokeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FirstCheckupDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.FirstCheckupDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstCheckupDate' in table 'DiabetesPatientsOld' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.FirstCheckupDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DateTitle() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.DateTitleColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateTitle' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.DateTitleColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.IncludedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Type() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.TypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Type' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sex() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.SexColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sex' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.SexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property NodeID() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.NodeIDColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.NodeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LastSeenOn() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.LastSeenOnColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastSeenOn' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.LastSeenOnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocusOfCare() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.LocusOfCareColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LocusOfCare' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.LocusOfCareColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CurrentTreatment() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.CurrentTreatmentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CurrentTreatment' in table 'DiabetesPatientsOld' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.CurrentTreatmentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property InsulinDependant() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.InsulinDependantColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InsulinDependant' in table 'DiabetesPatientsOld' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.InsulinDependantColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SeenByName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.SeenByNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeenByName' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.SeenByNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Resolved() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.ResolvedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Resolved' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.ResolvedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FirstDiagnosis() As Date
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.FirstDiagnosisColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstDiagnosis' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.FirstDiagnosisColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Enabled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDiabetesPatientsOld.EnabledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Enabled' in table 'DiabetesPatientsOld' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDiabetesPatientsOld.EnabledColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPatientKeyNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.PatientKeyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPatientKeyNull()
            Me(Me.tableDiabetesPatientsOld.PatientKeyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCHINumberNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.CHINumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCHINumberNull()
            Me(Me.tableDiabetesPatientsOld.CHINumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSurnameNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.SurnameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSurnameNull()
            Me(Me.tableDiabetesPatientsOld.SurnameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsForenameNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.ForenameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetForenameNull()
            Me(Me.tableDiabetesPatientsOld.ForenameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDateOfBirthNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.DateOfBirthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDateOfBirthNull()
            Me(Me.tableDiabetesPatientsOld.DateOfBirthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSeenByClinicianCodeNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.SeenByClinicianCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSeenByClinicianCodeNull()
            Me(Me.tableDiabetesPatientsOld.SeenByClinicianCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsRegisteredClinicianCodeNull() As Boolean
            Return Me.IsNull(Me.tableDiabetesPatientsOld.RegisteredClinicianCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetRegisteredClinicianCodeNull()
            Me(Me.tableDiabetesPatientsOld.RegisteredClinicianCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
