Option Strict Off
Option Explicit On

Partial Public Class AuditData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class AlcoholBIPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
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
        Public ReadOnly Property ScreeningScoreColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScreeningScore
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BIScoreColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBIScore
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScreening
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BriefInterventionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBriefIntervention
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FirstScrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstScrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FirstBIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstBI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AwaitingBIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAwaitingBI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LastScreenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastScreen
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ScrnPaymentThisYearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScrnPaymentThisYear
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BIPaymentThisYearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBIPaymentThisYear
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As AlcoholBIPatientsRow
            Get
                Return CType(Me.Rows(index),AlcoholBIPatientsRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AlcoholBIPatientsRowChanging As AlcoholBIPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AlcoholBIPatientsRowChanged As AlcoholBIPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AlcoholBIPatientsRowDeleting As AlcoholBIPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event AlcoholBIPatientsRowDeleted As AlcoholBIPatientsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddAlcoholBIPatientsRow(ByVal row As AlcoholBIPatientsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddAlcoholBIPatientsRow( _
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
                    ByVal Included As Boolean,  _
                    ByVal Sex As String,  _
                    ByVal NodeID As Short,  _
                    ByVal SeenByName As String,  _
                    ByVal ScreeningScore As Short,  _
                    ByVal BIScore As Short,  _
                    ByVal Screening As String,  _
                    ByVal BriefIntervention As String,  _
                    ByVal FirstScrn As Boolean,  _
                    ByVal FirstBI As Boolean,  _
                    ByVal AwaitingBI As Boolean,  _
                    ByVal LastScreen As Date,  _
                    ByVal ScrnPaymentThisYear As Boolean,  _
                    ByVal BIPaymentThisYear As Boolean,  _
                    ByVal Enabled As Boolean,  _
                    ByVal IsDeducted As Boolean,  _
                    ByVal DeductionDate As Date) As AlcoholBIPatientsRow
            Dim rowAlcoholBIPatientsRow As AlcoholBIPatientsRow = CType(Me.NewRow,AlcoholBIPatientsRow)
            Dim columnValuesArray() As Object = New Object() {PatientKey, CHINumber, Surname, Forename, DateOfBirth, SeenByClinicianCode, RegisteredClinicianCode, Readcode, EncounterKey, StartDate, DateRecorded, Extension, Included, Sex, NodeID, SeenByName, ScreeningScore, BIScore, Screening, BriefIntervention, FirstScrn, FirstBI, AwaitingBI, LastScreen, ScrnPaymentThisYear, BIPaymentThisYear, Enabled, IsDeducted, DeductionDate}
            rowAlcoholBIPatientsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowAlcoholBIPatientsRow)
            Return rowAlcoholBIPatientsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AlcoholBIPatientsDataTable = CType(MyBase.Clone,AlcoholBIPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AlcoholBIPatientsDataTable()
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
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnScreeningScore = MyBase.Columns("ScreeningScore")
            Me.columnBIScore = MyBase.Columns("BIScore")
            Me.columnScreening = MyBase.Columns("Screening")
            Me.columnBriefIntervention = MyBase.Columns("BriefIntervention")
            Me.columnFirstScrn = MyBase.Columns("FirstScrn")
            Me.columnFirstBI = MyBase.Columns("FirstBI")
            Me.columnAwaitingBI = MyBase.Columns("AwaitingBI")
            Me.columnLastScreen = MyBase.Columns("LastScreen")
            Me.columnScrnPaymentThisYear = MyBase.Columns("ScrnPaymentThisYear")
            Me.columnBIPaymentThisYear = MyBase.Columns("BIPaymentThisYear")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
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
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnScreeningScore = New Global.System.Data.DataColumn("ScreeningScore", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScreeningScore)
            Me.columnBIScore = New Global.System.Data.DataColumn("BIScore", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBIScore)
            Me.columnScreening = New Global.System.Data.DataColumn("Screening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScreening)
            Me.columnBriefIntervention = New Global.System.Data.DataColumn("BriefIntervention", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBriefIntervention)
            Me.columnFirstScrn = New Global.System.Data.DataColumn("FirstScrn", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstScrn)
            Me.columnFirstBI = New Global.System.Data.DataColumn("FirstBI", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstBI)
            Me.columnAwaitingBI = New Global.System.Data.DataColumn("AwaitingBI", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAwaitingBI)
            Me.columnLastScreen = New Global.System.Data.DataColumn("LastScreen", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastScreen)
            Me.columnScrnPaymentThisYear = New Global.System.Data.DataColumn("ScrnPaymentThisYear", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScrnPaymentThisYear)
            Me.columnBIPaymentThisYear = New Global.System.Data.DataColumn("BIPaymentThisYear", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBIPaymentThisYear)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPatientKey}, false))
            Me.columnPatientKey.AllowDBNull = false
            Me.columnPatientKey.Unique = true
            Me.columnIncluded.DefaultValue = CType(true,Boolean)
            Me.columnScreeningScore.DefaultValue = CType(0,Short)
            Me.columnBIScore.DefaultValue = CType(0,Short)
            Me.columnFirstScrn.DefaultValue = CType(false,Boolean)
            Me.columnFirstBI.DefaultValue = CType(false,Boolean)
            Me.columnAwaitingBI.DefaultValue = CType(false,Boolean)
            Me.columnScrnPaymentThisYear.DefaultValue = CType(false,Boolean)
            Me.columnBIPaymentThisYear.DefaultValue = CType(false,Boolean)
            Me.columnEnabled.DefaultValue = CType(true,Boolean)
            Me.CaseSensitive = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewAlcoholBIPatientsRow() As AlcoholBIPatientsRow
            Return CType(Me.NewRow,AlcoholBIPatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AlcoholBIPatientsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AlcoholBIPatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.AlcoholBIPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent AlcoholBIPatientsRowChanged(Me, New AlcoholBIPatientsRowChangeEvent(CType(e.Row,AlcoholBIPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.AlcoholBIPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent AlcoholBIPatientsRowChanging(Me, New AlcoholBIPatientsRowChangeEvent(CType(e.Row,AlcoholBIPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.AlcoholBIPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent AlcoholBIPatientsRowDeleted(Me, New AlcoholBIPatientsRowChangeEvent(CType(e.Row,AlcoholBIPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.AlcoholBIPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent AlcoholBIPatientsRowDeleting(Me, New AlcoholBIPatientsRowChangeEvent(CType(e.Row,AlcoholBIPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveAlcoholBIPatientsRow(ByVal row As AlcoholBIPatientsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As AuditData = New AuditData()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "AlcoholBIPatientsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class MinorSurgeryResultsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenBy As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnConsent As Global.System.Data.DataColumn
        
        Private columnProcedure As Global.System.Data.DataColumn
        
        Private columnPayment As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnMonth As Global.System.Data.DataColumn
        
    End Class
    
End Class
