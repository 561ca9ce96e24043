Partial Public Class AuditData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class AnticCare_PatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MethodOfIdentificationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMethodOfIdentification
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ResuscitationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnResuscitation
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ReviewDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReviewDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PassACPAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassACPA
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PassReviewColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassReview
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ACPAThisYearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnACPAThisYear
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DeceasedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeceased
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CareHomeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCareHome
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MedReviewColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMedReview
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ElderlyAssessmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnElderlyAssessment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PolyDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPolyDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PassPolyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassPoly
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ConsentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnConsent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PolyReviewColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPolyReview
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PolyThisYearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPolyThisYear
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property StoppedDrugsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStoppedDrugs
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ChangedDrugsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangedDrugs
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ACPADateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnACPADate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ElderlyAssessDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnElderlyAssessDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MedReviewDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMedReviewDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PolyReviewDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPolyReviewDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ActivityThisPeriodColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnActivityThisPeriod
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PassCareHomeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassCareHome
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PolyPatientColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPolyPatient
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ACPAPatientColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnACPAPatient
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As AnticCare_PatientsRow
            Get
                Return CType(Me.Rows(index),AnticCare_PatientsRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AnticCare_PatientsRowChanging As AnticCare_PatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AnticCare_PatientsRowChanged As AnticCare_PatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AnticCare_PatientsRowDeleting As AnticCare_PatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AnticCare_PatientsRowDeleted As AnticCare_PatientsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddAnticCare_PatientsRow(ByVal row As AnticCare_PatientsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddAnticCare_PatientsRow( _
                    ByVal PatientKey As String,  _
                    ByVal CHINumber As String,  _
                    ByVal Surname As String,  _
                    ByVal Forename As String,  _
                    ByVal DateOfBirth As Date,  _
                    ByVal SeenByClinicianCode As String,  _
                    ByVal RegisteredClinicianCode As String,  _
                    ByVal Readcode As String,  _
                    ByVal EncounterKey As String,  _
                    ByVal StartDate As Date,  _
                    ByVal DateRecorded As Date,  _
                    ByVal Extension As String,  _
                    ByVal Sex As String,  _
                    ByVal IsDeducted As Boolean,  _
                    ByVal DeductionDate As Date,  _
                    ByVal Enabled As Boolean,  _
                    ByVal Included As Boolean,  _
                    ByVal NodeID As Integer,  _
                    ByVal SeenByName As String,  _
                    ByVal MethodOfIdentification As String,  _
                    ByVal Resuscitation As String,  _
                    ByVal ReviewDate As Date,  _
                    ByVal PassACPA As Boolean,  _
                    ByVal PassReview As Boolean,  _
                    ByVal ACPAThisYear As Boolean,  _
                    ByVal Deceased As Boolean,  _
                    ByVal CareHome As Boolean,  _
                    ByVal MedReview As Boolean,  _
                    ByVal ElderlyAssessment As Boolean,  _
                    ByVal PolyDate As Date,  _
                    ByVal PassPoly As Boolean,  _
                    ByVal Consent As Boolean,  _
                    ByVal PolyReview As String,  _
                    ByVal PolyThisYear As Boolean,  _
                    ByVal StoppedDrugs As Boolean,  _
                    ByVal ChangedDrugs As Boolean,  _
                    ByVal ACPADate As Date,  _
                    ByVal ElderlyAssessDate As Date,  _
                    ByVal MedReviewDate As Date,  _
                    ByVal PolyReviewDate As Date,  _
                    ByVal ActivityThisPeriod As Boolean,  _
                    ByVal PassCareHome As Boolean,  _
                    ByVal PolyPatient As Boolean,  _
                    ByVal ACPAPatient As Boolean) As AnticCare_PatientsRow
            Dim rowAnticCare_PatientsRow As AnticCare_PatientsRow = CType(Me.NewRow,AnticCare_PatientsRow)
            Dim columnValuesArray() As Object = New Object() {PatientKey, CHINumber, Surname, Forename, DateOfBirth, SeenByClinicianCode, RegisteredClinicianCode, Readcode, EncounterKey, StartDate, DateRecorded, Extension, Sex, IsDeducted, DeductionDate, Enabled, Included, NodeID, SeenByName, MethodOfIdentification, Resuscitation, ReviewDate, PassACPA, PassReview, ACPAThisYear, Deceased, CareHome, MedReview, ElderlyAssessment, PolyDate, PassPoly, Consent, PolyReview, PolyThisYear, StoppedDrugs, ChangedDrugs, ACPADate, ElderlyAssessDate, MedReviewDate, PolyReviewDate, ActivityThisPeriod, PassCareHome, PolyPatient, ACPAPatient}
            rowAnticCare_PatientsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowAnticCare_PatientsRow)
            Return rowAnticCare_PatientsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByPatientKey(ByVal PatientKey As String) As AnticCare_PatientsRow
            Return CType(Me.Rows.Find(New Object() {PatientKey}),AnticCare_PatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AnticCare_PatientsDataTable = CType(MyBase.Clone,AnticCare_PatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AnticCare_PatientsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPatientKey = MyBase.Columns("PatientKey")
            Me.columnCHINumber = MyBase.Columns("CHINumber")
            Me.columnSurname = MyBase.Columns("Surname")
            Me.columnForename = MyBase.Columns("Forename")
            Me.columnDateOfBirth = MyBase.Columns("DateOfBirth")
            Me.columnSeenByClinicianCode = MyBase.Columns("SeenByClinicianCode")
            Me.columnRegisteredClinicianCode = MyBase.Columns("RegisteredClinicianCode")
            Me.columnReadcode = MyBase.Columns("Readcode")
            Me.columnEncounterKey = MyBase.Columns("EncounterKey")
            Me.columnStartDate = MyBase.Columns("StartDate")
            Me.columnDateRecorded = MyBase.Columns("DateRecorded")
            Me.columnExtension = MyBase.Columns("Extension")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnMethodOfIdentification = MyBase.Columns("MethodOfIdentification")
            Me.columnResuscitation = MyBase.Columns("Resuscitation")
            Me.columnReviewDate = MyBase.Columns("ReviewDate")
            Me.columnPassACPA = MyBase.Columns("PassACPA")
            Me.columnPassReview = MyBase.Columns("PassReview")
            Me.columnACPAThisYear = MyBase.Columns("ACPAThisYear")
            Me.columnDeceased = MyBase.Columns("Deceased")
            Me.columnCareHome = MyBase.Columns("CareHome")
            Me.columnMedReview = MyBase.Columns("MedReview")
            Me.columnElderlyAssessment = MyBase.Columns("ElderlyAssessment")
            Me.columnPolyDate = MyBase.Columns("PolyDate")
            Me.columnPassPoly = MyBase.Columns("PassPoly")
            Me.columnConsent = MyBase.Columns("Consent")
            Me.columnPolyReview = MyBase.Columns("PolyReview")
            Me.columnPolyThisYear = MyBase.Columns("PolyThisYear")
            Me.columnStoppedDrugs = MyBase.Columns("StoppedDrugs")
            Me.columnChangedDrugs = MyBase.Columns("ChangedDrugs")
            Me.columnACPADate = MyBase.Columns("ACPADate")
            Me.columnElderlyAssessDate = MyBase.Columns("ElderlyAssessDate")
            Me.columnMedReviewDate = MyBase.Columns("MedReviewDate")
            Me.columnPolyReviewDate = MyBase.Columns("PolyReviewDate")
            Me.columnActivityThisPeriod = MyBase.Columns("ActivityThisPeriod")
            Me.columnPassCareHome = MyBase.Columns("PassCareHome")
            Me.columnPolyPatient = MyBase.Columns("PolyPatient")
            Me.columnACPAPatient = MyBase.Columns("ACPAPatient")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPatientKey = New Global.System.Data.DataColumn("PatientKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPatientKey)
            Me.columnCHINumber = New Global.System.Data.DataColumn("CHINumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCHINumber)
            Me.columnSurname = New Global.System.Data.DataColumn("Surname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSurname)
            Me.columnForename = New Global.System.Data.DataColumn("Forename", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnForename)
            Me.columnDateOfBirth = New Global.System.Data.DataColumn("DateOfBirth", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOfBirth)
            Me.columnSeenByClinicianCode = New Global.System.Data.DataColumn("SeenByClinicianCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByClinicianCode)
            Me.columnRegisteredClinicianCode = New Global.System.Data.DataColumn("RegisteredClinicianCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRegisteredClinicianCode)
            Me.columnReadcode = New Global.System.Data.DataColumn("Readcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReadcode)
            Me.columnEncounterKey = New Global.System.Data.DataColumn("EncounterKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEncounterKey)
            Me.columnStartDate = New Global.System.Data.DataColumn("StartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartDate)
            Me.columnDateRecorded = New Global.System.Data.DataColumn("DateRecorded", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateRecorded)
            Me.columnExtension = New Global.System.Data.DataColumn("Extension", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExtension)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnMethodOfIdentification = New Global.System.Data.DataColumn("MethodOfIdentification", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMethodOfIdentification)
            Me.columnResuscitation = New Global.System.Data.DataColumn("Resuscitation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnResuscitation)
            Me.columnReviewDate = New Global.System.Data.DataColumn("ReviewDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReviewDate)
            Me.columnPassACPA = New Global.System.Data.DataColumn("PassACPA", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassACPA)
            Me.columnPassReview = New Global.System.Data.DataColumn("PassReview", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassReview)
            Me.columnACPAThisYear = New Global.System.Data.DataColumn("ACPAThisYear", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnACPAThisYear)
            Me.columnDeceased = New Global.System.Data.DataColumn("Deceased", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeceased)
            Me.columnCareHome = New Global.System.Data.DataColumn("CareHome", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCareHome)
            Me.columnMedReview = New Global.System.Data.DataColumn("MedReview", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMedReview)
            Me.columnElderlyAssessment = New Global.System.Data.DataColumn("ElderlyAssessment", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnElderlyAssessment)
            Me.columnPolyDate = New Global.System.Data.DataColumn("PolyDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPolyDate)
            Me.columnPassPoly = New Global.System.Data.DataColumn("PassPoly", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassPoly)
            Me.columnConsent = New Global.System.Data.DataColumn("Consent", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConsent)
            Me.columnPolyReview = New Global.System.Data.DataColumn("PolyReview", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPolyReview)
            Me.columnPolyThisYear = New Global.System.Data.DataColumn("PolyThisYear", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPolyThisYear)
            Me.columnStoppedDrugs = New Global.System.Data.DataColumn("StoppedDrugs", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStoppedDrugs)
            Me.columnChangedDrugs = New Global.System.Data.DataColumn("ChangedDrugs", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangedDrugs)
            Me.columnACPADate = New Global.System.Data.DataColumn("ACPADate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnACPADate)
            Me.columnElderlyAssessDate = New Global.System.Data.DataColumn("ElderlyAssessDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnElderlyAssessDate)
            Me.columnMedReviewDate = New Global.System.Data.DataColumn("MedReviewDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMedReviewDate)
            Me.columnPolyReviewDate = New Global.System.Data.DataColumn("PolyReviewDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPolyReviewDate)
            Me.columnActivityThisPeriod = New Global.System.Data.DataColumn("ActivityThisPeriod", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActivityThisPeriod)
            Me.columnPassCareHome = New Global.System.Data.DataColumn("PassCareHome", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassCareHome)
            Me.columnPolyPatient = New Global.System.Data.DataColumn("PolyPatient", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPolyPatient)
            Me.columnACPAPatient = New Global.System.Data.DataColumn("ACPAPatient", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnACPAPatient)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPatientKey}, true))
            Me.columnPatientKey.AllowDBNull = false
            Me.columnPatientKey.Unique = true
            Me.columnReadcode.AllowDBNull = false
            Me.columnStartDate.AllowDBNull = false
            Me.columnIsDeducted.DefaultValue = false
            Me.columnEnabled.DefaultValue = true
            Me.columnIncluded.DefaultValue = false
            Me.columnPassACPA.DefaultValue = false
            Me.columnPassReview.DefaultValue = false
            Me.columnACPAThisYear.DefaultValue = false
            Me.columnDeceased.DefaultValue = false
            Me.columnCareHome.DefaultValue = false
            Me.columnMedReview.DefaultValue = false
            Me.columnElderlyAssessment.DefaultValue = false
            Me.columnPassPoly.DefaultValue = false
            Me.columnConsent.DefaultValue = false
            Me.columnPolyThisYear.DefaultValue = false
            Me.columnStoppedDrugs.DefaultValue = false
            Me.columnChangedDrugs.DefaultValue = false
            Me.columnActivityThisPeriod.DefaultValue = false
            Me.columnPassCareHome.DefaultValue = false
            Me.columnPolyPatient.DefaultValue = false
            Me.columnACPAPatient.DefaultValue = false
            Me.CaseSensitive = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewAnticCare_PatientsRow() As AnticCare_PatientsRow
            Return CType(Me.NewRow,AnticCare_PatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AnticCare_PatientsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AnticCare_PatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent AnticCare_PatientsRowChanged(Me, New AnticCare_PatientsRowChangeEvent(CType(e.Row,AnticCare_PatientsRow), e.Action))
        End Sub
        
    End Class
    
End Class
