Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable()>  _
Partial Public Class AuditData
    Inherits Global.System.Data.DataSet
    
    Private tableAntiCoagPatients As AntiCoagPatientsDataTable
    
    Private tableDepressionPatients As DepressionPatientsDataTable
    
    Private tableDiabetesPatients As DiabetesPatientsDataTable
    
    Private tableImplanonPatients As ImplanonPatientsDataTable
    
    Private tableIUCDPatients As IUCDPatientsDataTable
    
    Private tableSexualHealthPatients As SexualHealthPatientsDataTable
    
    Private tableNPTestingPatients As NPTestingPatientsDataTable
    
    Private tableMSPatients As MSPatientsDataTable
    
    Private tableMinorSurgeryPatients As MinorSurgeryPatientsDataTable
    
    Private tableMinorInjuryPatients As MinorInjuryPatientsDataTable
    
    Private tableCOPDpatients As COPDpatientsDataTable
    
    Private tableAlcoholBIPatients As AlcoholBIPatientsDataTable
    
    Private tableMinorSurgeryResults As MinorSurgeryResultsDataTable
    
    Private tableAlcoholUsersPatients As AlcoholUsersPatientsDataTable
    
    Private tableDiabetesPatientsOld As DiabetesPatientsOldDataTable
    
    Private tableDepressionManagement As DepressionManagementDataTable
    
    Private tableDVT_Patients As DVT_PatientsDataTable
    
    Private tableChronic_Pain_Patients As Chronic_Pain_PatientsDataTable
    
    Private tableAnticCare_Patients As AnticCare_PatientsDataTable
    
    Private tablePolyPharm_Patients As PolyPharm_PatientsDataTable
    
    Private tableLDpatients As LDpatientsDataTable
    
    Private tableKWpatients As KWpatientsDataTable
    
    Private tableDrugMisusePatients As DrugMisusePatientsDataTable
    
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("AntiCoagPatients")) Is Nothing) Then
                MyBase.Tables.Add(New AntiCoagPatientsDataTable(ds.Tables("AntiCoagPatients")))
            End If
            If (Not (ds.Tables("DepressionPatients")) Is Nothing) Then
                MyBase.Tables.Add(New DepressionPatientsDataTable(ds.Tables("DepressionPatients")))
            End If
            If (Not (ds.Tables("DiabetesPatients")) Is Nothing) Then
                MyBase.Tables.Add(New DiabetesPatientsDataTable(ds.Tables("DiabetesPatients")))
            End If
            If (Not (ds.Tables("ImplanonPatients")) Is Nothing) Then
                MyBase.Tables.Add(New ImplanonPatientsDataTable(ds.Tables("ImplanonPatients")))
            End If
            If (Not (ds.Tables("IUCDPatients")) Is Nothing) Then
                MyBase.Tables.Add(New IUCDPatientsDataTable(ds.Tables("IUCDPatients")))
            End If
            If (Not (ds.Tables("SexualHealthPatients")) Is Nothing) Then
                MyBase.Tables.Add(New SexualHealthPatientsDataTable(ds.Tables("SexualHealthPatients")))
            End If
            If (Not (ds.Tables("NPTestingPatients")) Is Nothing) Then
                MyBase.Tables.Add(New NPTestingPatientsDataTable(ds.Tables("NPTestingPatients")))
            End If
            If (Not (ds.Tables("MSPatients")) Is Nothing) Then
                MyBase.Tables.Add(New MSPatientsDataTable(ds.Tables("MSPatients")))
            End If
            If (Not (ds.Tables("MinorSurgeryPatients")) Is Nothing) Then
                MyBase.Tables.Add(New MinorSurgeryPatientsDataTable(ds.Tables("MinorSurgeryPatients")))
            End If
            If (Not (ds.Tables("MinorInjuryPatients")) Is Nothing) Then
                MyBase.Tables.Add(New MinorInjuryPatientsDataTable(ds.Tables("MinorInjuryPatients")))
            End If
            If (Not (ds.Tables("COPDpatients")) Is Nothing) Then
                MyBase.Tables.Add(New COPDpatientsDataTable(ds.Tables("COPDpatients")))
            End If
            If (Not (ds.Tables("AlcoholBIPatients")) Is Nothing) Then
                MyBase.Tables.Add(New AlcoholBIPatientsDataTable(ds.Tables("AlcoholBIPatients")))
            End If
            If (Not (ds.Tables("MinorSurgeryResults")) Is Nothing) Then
                MyBase.Tables.Add(New MinorSurgeryResultsDataTable(ds.Tables("MinorSurgeryResults")))
            End If
            If (Not (ds.Tables("AlcoholUsersPatients")) Is Nothing) Then
                MyBase.Tables.Add(New AlcoholUsersPatientsDataTable(ds.Tables("AlcoholUsersPatients")))
            End If
            If (Not (ds.Tables("DiabetesPatientsOld")) Is Nothing) Then
                MyBase.Tables.Add(New DiabetesPatientsOldDataTable(ds.Tables("DiabetesPatientsOld")))
            End If
            If (Not (ds.Tables("DepressionManagement")) Is Nothing) Then
                MyBase.Tables.Add(New DepressionManagementDataTable(ds.Tables("DepressionManagement")))
            End If
            If (Not (ds.Tables("DVT Patients")) Is Nothing) Then
                MyBase.Tables.Add(New DVT_PatientsDataTable(ds.Tables("DVT Patients")))
            End If
            If (Not (ds.Tables("Chronic_Pain_Patients")) Is Nothing) Then
                MyBase.Tables.Add(New Chronic_Pain_PatientsDataTable(ds.Tables("Chronic_Pain_Patients")))
            End If
            If (Not (ds.Tables("AnticCare_Patients")) Is Nothing) Then
                MyBase.Tables.Add(New AnticCare_PatientsDataTable(ds.Tables("AnticCare_Patients")))
            End If
            If (Not (ds.Tables("PolyPharm_Patients")) Is Nothing) Then
                MyBase.Tables.Add(New PolyPharm_PatientsDataTable(ds.Tables("PolyPharm_Patients")))
            End If
            If (Not (ds.Tables("LDpatients")) Is Nothing) Then
                MyBase.Tables.Add(New LDpatientsDataTable(ds.Tables("LDpatients")))
            End If
            If (Not (ds.Tables("KWpatients")) Is Nothing) Then
                MyBase.Tables.Add(New KWpatientsDataTable(ds.Tables("KWpatients")))
            End If
            If (Not (ds.Tables("DrugMisusePatients")) Is Nothing) Then
                MyBase.Tables.Add(New DrugMisusePatientsDataTable(ds.Tables("DrugMisusePatients")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    Public ReadOnly Property AntiCoagPatients() As AntiCoagPatientsDataTable
        Get
            Return Me.tableAntiCoagPatients
        End Get
    End Property
    
    Public ReadOnly Property DepressionPatients() As DepressionPatientsDataTable
        Get
            Return Me.tableDepressionPatients
        End Get
    End Property
    
    Public ReadOnly Property DiabetesPatients() As DiabetesPatientsDataTable
        Get
            Return Me.tableDiabetesPatients
        End Get
    End Property
    
    Public ReadOnly Property ImplanonPatients() As ImplanonPatientsDataTable
        Get
            Return Me.tableImplanonPatients
        End Get
    End Property
    
    Public ReadOnly Property IUCDPatients() As IUCDPatientsDataTable
        Get
            Return Me.tableIUCDPatients
        End Get
    End Property
    
    Public ReadOnly Property SexualHealthPatients() As SexualHealthPatientsDataTable
        Get
            Return Me.tableSexualHealthPatients
        End Get
    End Property
    
    Public ReadOnly Property NPTestingPatients() As NPTestingPatientsDataTable
        Get
            Return Me.tableNPTestingPatients
        End Get
    End Property
    
    Public ReadOnly Property MSPatients() As MSPatientsDataTable
        Get
            Return Me.tableMSPatients
        End Get
    End Property
    
    Public ReadOnly Property MinorSurgeryPatients() As MinorSurgeryPatientsDataTable
        Get
            Return Me.tableMinorSurgeryPatients
        End Get
    End Property
    
    Public ReadOnly Property MinorInjuryPatients() As MinorInjuryPatientsDataTable
        Get
            Return Me.tableMinorInjuryPatients
        End Get
    End Property
    
    Public ReadOnly Property COPDpatients() As COPDpatientsDataTable
        Get
            Return Me.tableCOPDpatients
        End Get
    End Property
    
    Public ReadOnly Property AlcoholBIPatients() As AlcoholBIPatientsDataTable
        Get
            Return Me.tableAlcoholBIPatients
        End Get
    End Property
    
    Public ReadOnly Property MinorSurgeryResults() As MinorSurgeryResultsDataTable
        Get
            Return Me.tableMinorSurgeryResults
        End Get
    End Property
    
    Public ReadOnly Property AlcoholUsersPatients() As AlcoholUsersPatientsDataTable
        Get
            Return Me.tableAlcoholUsersPatients
        End Get
    End Property
    
    Public ReadOnly Property DiabetesPatientsOld() As DiabetesPatientsOldDataTable
        Get
            Return Me.tableDiabetesPatientsOld
        End Get
    End Property
    
    Public ReadOnly Property DepressionManagement() As DepressionManagementDataTable
        Get
            Return Me.tableDepressionManagement
        End Get
    End Property
    
    Public ReadOnly Property DVT_Patients() As DVT_PatientsDataTable
        Get
            Return Me.tableDVT_Patients
        End Get
    End Property
    
    Public ReadOnly Property Chronic_Pain_Patients() As Chronic_Pain_PatientsDataTable
        Get
            Return Me.tableChronic_Pain_Patients
        End Get
    End Property
    
    Public ReadOnly Property AnticCare_Patients() As AnticCare_PatientsDataTable
        Get
            Return Me.tableAnticCare_Patients
        End Get
    End Property
    
    Public ReadOnly Property PolyPharm_Patients() As PolyPharm_PatientsDataTable
        Get
            Return Me.tablePolyPharm_Patients
        End Get
    End Property
    
    Public ReadOnly Property LDpatients() As LDpatientsDataTable
        Get
            Return Me.tableLDpatients
        End Get
    End Property
    
    Public ReadOnly Property KWpatients() As KWpatientsDataTable
        Get
            Return Me.tableKWpatients
        End Get
    End Property
    
    Public ReadOnly Property DrugMisusePatients() As DrugMisusePatientsDataTable
        Get
            Return Me.tableDrugMisusePatients
        End Get
    End Property
    
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As AuditData = CType(MyBase.Clone,AuditData)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableAntiCoagPatients = CType(MyBase.Tables("AntiCoagPatients"),AntiCoagPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAntiCoagPatients) Is Nothing) Then
                Me.tableAntiCoagPatients.InitVars
            End If
        End If
        Me.tableDepressionPatients = CType(MyBase.Tables("DepressionPatients"),DepressionPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDepressionPatients) Is Nothing) Then
                Me.tableDepressionPatients.InitVars
            End If
        End If
        Me.tableDiabetesPatients = CType(MyBase.Tables("DiabetesPatients"),DiabetesPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDiabetesPatients) Is Nothing) Then
                Me.tableDiabetesPatients.InitVars
            End If
        End If
        Me.tableImplanonPatients = CType(MyBase.Tables("ImplanonPatients"),ImplanonPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableImplanonPatients) Is Nothing) Then
                Me.tableImplanonPatients.InitVars
            End If
        End If
        Me.tableIUCDPatients = CType(MyBase.Tables("IUCDPatients"),IUCDPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableIUCDPatients) Is Nothing) Then
                Me.tableIUCDPatients.InitVars
            End If
        End If
        Me.tableSexualHealthPatients = CType(MyBase.Tables("SexualHealthPatients"),SexualHealthPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSexualHealthPatients) Is Nothing) Then
                Me.tableSexualHealthPatients.InitVars
            End If
        End If
        Me.tableNPTestingPatients = CType(MyBase.Tables("NPTestingPatients"),NPTestingPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableNPTestingPatients) Is Nothing) Then
                Me.tableNPTestingPatients.InitVars
            End If
        End If
        Me.tableMSPatients = CType(MyBase.Tables("MSPatients"),MSPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMSPatients) Is Nothing) Then
                Me.tableMSPatients.InitVars
            End If
        End If
        Me.tableMinorSurgeryPatients = CType(MyBase.Tables("MinorSurgeryPatients"),MinorSurgeryPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMinorSurgeryPatients) Is Nothing) Then
                Me.tableMinorSurgeryPatients.InitVars
            End If
        End If
        Me.tableMinorInjuryPatients = CType(MyBase.Tables("MinorInjuryPatients"),MinorInjuryPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMinorInjuryPatients) Is Nothing) Then
                Me.tableMinorInjuryPatients.InitVars
            End If
        End If
        Me.tableCOPDpatients = CType(MyBase.Tables("COPDpatients"),COPDpatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCOPDpatients) Is Nothing) Then
                Me.tableCOPDpatients.InitVars
            End If
        End If
        Me.tableAlcoholBIPatients = CType(MyBase.Tables("AlcoholBIPatients"),AlcoholBIPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAlcoholBIPatients) Is Nothing) Then
                Me.tableAlcoholBIPatients.InitVars
            End If
        End If
        Me.tableMinorSurgeryResults = CType(MyBase.Tables("MinorSurgeryResults"),MinorSurgeryResultsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMinorSurgeryResults) Is Nothing) Then
                Me.tableMinorSurgeryResults.InitVars
            End If
        End If
        Me.tableAlcoholUsersPatients = CType(MyBase.Tables("AlcoholUsersPatients"),AlcoholUsersPatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAlcoholUsersPatients) Is Nothing) Then
                Me.tableAlcoholUsersPatients.InitVars
            End If
        End If
        Me.tableDiabetesPatientsOld = CType(MyBase.Tables("DiabetesPatientsOld"),DiabetesPatientsOldDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDiabetesPatientsOld) Is Nothing) Then
                Me.tableDiabetesPatientsOld.InitVars
            End If
        End If
        Me.tableDepressionManagement = CType(MyBase.Tables("DepressionManagement"),DepressionManagementDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDepressionManagement) Is Nothing) Then
                Me.tableDepressionManagement.InitVars
            End If
        End If
        Me.tableDVT_Patients = CType(MyBase.Tables("DVT Patients"),DVT_PatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDVT_Patients) Is Nothing) Then
                Me.tableDVT_Patients.InitVars
            End If
        End If
        Me.tableChronic_Pain_Patients = CType(MyBase.Tables("Chronic_Pain_Patients"),Chronic_Pain_PatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableChronic_Pain_Patients) Is Nothing) Then
                Me.tableChronic_Pain_Patients.InitVars
            End If
        End If
        Me.tableAnticCare_Patients = CType(MyBase.Tables("AnticCare_Patients"),AnticCare_PatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAnticCare_Patients) Is Nothing) Then
                Me.tableAnticCare_Patients.InitVars
            End If
        End If
        Me.tablePolyPharm_Patients = CType(MyBase.Tables("PolyPharm_Patients"),PolyPharm_PatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePolyPharm_Patients) Is Nothing) Then
                Me.tablePolyPharm_Patients.InitVars
            End If
        End If
        Me.tableLDpatients = CType(MyBase.Tables("LDpatients"),LDpatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLDpatients) Is Nothing) Then
                Me.tableLDpatients.InitVars
            End If
        End If
        Me.tableKWpatients = CType(MyBase.Tables("KWpatients"),KWpatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableKWpatients) Is Nothing) Then
                Me.tableKWpatients.InitVars
            End If
        End If
        Me.tableDrugMisusePatients = CType(MyBase.Tables("DrugMisusePatients"),DrugMisusePatientsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDrugMisusePatients) Is Nothing) Then
                Me.tableDrugMisusePatients.InitVars
            End If
        End If
    End Sub
    
    Private Sub InitClass()
        Me.DataSetName = "AuditData"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/AuditData.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableAntiCoagPatients = New AntiCoagPatientsDataTable()
        MyBase.Tables.Add(Me.tableAntiCoagPatients)
        Me.tableDepressionPatients = New DepressionPatientsDataTable()
        MyBase.Tables.Add(Me.tableDepressionPatients)
        Me.tableDiabetesPatients = New DiabetesPatientsDataTable()
        MyBase.Tables.Add(Me.tableDiabetesPatients)
        Me.tableImplanonPatients = New ImplanonPatientsDataTable()
        MyBase.Tables.Add(Me.tableImplanonPatients)
        Me.tableIUCDPatients = New IUCDPatientsDataTable()
        MyBase.Tables.Add(Me.tableIUCDPatients)
        Me.tableSexualHealthPatients = New SexualHealthPatientsDataTable()
        MyBase.Tables.Add(Me.tableSexualHealthPatients)
        Me.tableNPTestingPatients = New NPTestingPatientsDataTable()
        MyBase.Tables.Add(Me.tableNPTestingPatients)
        Me.tableMSPatients = New MSPatientsDataTable()
        MyBase.Tables.Add(Me.tableMSPatients)
        Me.tableMinorSurgeryPatients = New MinorSurgeryPatientsDataTable()
        MyBase.Tables.Add(Me.tableMinorSurgeryPatients)
        Me.tableMinorInjuryPatients = New MinorInjuryPatientsDataTable()
        MyBase.Tables.Add(Me.tableMinorInjuryPatients)
        Me.tableCOPDpatients = New COPDpatientsDataTable()
        MyBase.Tables.Add(Me.tableCOPDpatients)
        Me.tableAlcoholBIPatients = New AlcoholBIPatientsDataTable()
        MyBase.Tables.Add(Me.tableAlcoholBIPatients)
        Me.tableMinorSurgeryResults = New MinorSurgeryResultsDataTable()
        MyBase.Tables.Add(Me.tableMinorSurgeryResults)
        Me.tableAlcoholUsersPatients = New AlcoholUsersPatientsDataTable()
        MyBase.Tables.Add(Me.tableAlcoholUsersPatients)
        Me.tableDiabetesPatientsOld = New DiabetesPatientsOldDataTable()
        MyBase.Tables.Add(Me.tableDiabetesPatientsOld)
        Me.tableDepressionManagement = New DepressionManagementDataTable()
        MyBase.Tables.Add(Me.tableDepressionManagement)
        Me.tableDVT_Patients = New DVT_PatientsDataTable()
        MyBase.Tables.Add(Me.tableDVT_Patients)
        Me.tableChronic_Pain_Patients = New Chronic_Pain_PatientsDataTable()
        MyBase.Tables.Add(Me.tableChronic_Pain_Patients)
        Me.tableAnticCare_Patients = New AnticCare_PatientsDataTable()
        MyBase.Tables.Add(Me.tableAnticCare_Patients)
        Me.tablePolyPharm_Patients = New PolyPharm_PatientsDataTable()
        MyBase.Tables.Add(Me.tablePolyPharm_Patients)
        Me.tableLDpatients = New LDpatientsDataTable()
        MyBase.Tables.Add(Me.tableLDpatients)
        Me.tableKWpatients = New KWpatientsDataTable()
        MyBase.Tables.Add(Me.tableKWpatients)
        Me.tableDrugMisusePatients = New DrugMisusePatientsDataTable()
        MyBase.Tables.Add(Me.tableDrugMisusePatients)
    End Sub
    
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    Public Delegate Sub AntiCoagPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As AntiCoagPatientsRowChangeEvent)
    
    Public Delegate Sub DepressionPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As DepressionPatientsRowChangeEvent)
    
    Public Delegate Sub DiabetesPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As DiabetesPatientsRowChangeEvent)
    
    Public Delegate Sub ImplanonPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As ImplanonPatientsRowChangeEvent)
    
    Public Delegate Sub IUCDPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As IUCDPatientsRowChangeEvent)
    
    Public Delegate Sub SexualHealthPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As SexualHealthPatientsRowChangeEvent)
    
    Public Delegate Sub NPTestingPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As NPTestingPatientsRowChangeEvent)
    
    Public Delegate Sub MSPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As MSPatientsRowChangeEvent)
    
    Public Delegate Sub MinorSurgeryPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As MinorSurgeryPatientsRowChangeEvent)
    
    Public Delegate Sub MinorInjuryPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As MinorInjuryPatientsRowChangeEvent)
    
    Public Delegate Sub COPDpatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As COPDpatientsRowChangeEvent)
    
    Public Delegate Sub AlcoholBIPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As AlcoholBIPatientsRowChangeEvent)
    
    Public Delegate Sub MinorSurgeryResultsRowChangeEventHandler(ByVal sender As Object, ByVal e As MinorSurgeryResultsRowChangeEvent)
    
    Public Delegate Sub AlcoholUsersPatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As AlcoholUsersPatientsRowChangeEvent)
    
    Public Delegate Sub DiabetesPatientsOldRowChangeEventHandler(ByVal sender As Object, ByVal e As DiabetesPatientsOldRowChangeEvent)
    
    Public Delegate Sub DepressionManagementRowChangeEventHandler(ByVal sender As Object, ByVal e As DepressionManagementRowChangeEvent)
    
    Public Delegate Sub DVT_PatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As DVT_PatientsRowChangeEvent)
    
    Public Delegate Sub Chronic_Pain_PatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As Chronic_Pain_PatientsRowChangeEvent)
    
    Public Delegate Sub AnticCare_PatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As AnticCare_PatientsRowChangeEvent)
    
    Public Delegate Sub PolyPharm_PatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As PolyPharm_PatientsRowChangeEvent)
    
    Public Delegate Sub LDpatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As LDpatientsRowChangeEvent)
    
    Public Delegate Sub KWpatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As KWpatientsRowChangeEvent)
    
    Public Delegate Sub DrugMisusePatientsRowChangeEventHandler(ByVal sender As Object, ByVal e As DrugMisusePatientsRowChangeEvent)
    
    
    Partial Public Class MinorSurgeryPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnConsent As Global.System.Data.DataColumn
        
        Private columnProcedure As Global.System.Data.DataColumn
        
        Private columnPayment As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnMonth As Global.System.Data.DataColumn
        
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
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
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
        Public ReadOnly Property ConsentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnConsent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProcedureColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProcedure
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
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
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MonthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMonth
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As MinorSurgeryPatientsRow
            Get
                Return CType(Me.Rows(index),MinorSurgeryPatientsRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorSurgeryPatientsRowChanging As MinorSurgeryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorSurgeryPatientsRowChanged As MinorSurgeryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorSurgeryPatientsRowDeleting As MinorSurgeryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorSurgeryPatientsRowDeleted As MinorSurgeryPatientsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddMinorSurgeryPatientsRow(ByVal row As MinorSurgeryPatientsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddMinorSurgeryPatientsRow( _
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
                    ByVal Pass As Boolean,  _
                    ByVal Sex As String,  _
                    ByVal NodeID As Short,  _
                    ByVal Consent As String,  _
                    ByVal Procedure As String,  _
                    ByVal Payment As Double,  _
                    ByVal Type As Short,  _
                    ByVal SeenByName As String,  _
                    ByVal Enabled As Boolean,  _
                    ByVal Month As String) As MinorSurgeryPatientsRow
            Dim rowMinorSurgeryPatientsRow As MinorSurgeryPatientsRow = CType(Me.NewRow,MinorSurgeryPatientsRow)
            Dim columnValuesArray() As Object = New Object() {PatientKey, CHINumber, Surname, Forename, DateOfBirth, SeenByClinicianCode, RegisteredClinicianCode, Readcode, EncounterKey, StartDate, DateRecorded, Extension, Pass, Sex, NodeID, Consent, Procedure, Payment, Type, SeenByName, Enabled, Month}
            rowMinorSurgeryPatientsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowMinorSurgeryPatientsRow)
            Return rowMinorSurgeryPatientsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As MinorSurgeryPatientsDataTable = CType(MyBase.Clone,MinorSurgeryPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New MinorSurgeryPatientsDataTable()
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
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnConsent = MyBase.Columns("Consent")
            Me.columnProcedure = MyBase.Columns("Procedure")
            Me.columnPayment = MyBase.Columns("Payment")
            Me.columnType = MyBase.Columns("Type")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnMonth = MyBase.Columns("Month")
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
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnConsent = New Global.System.Data.DataColumn("Consent", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConsent)
            Me.columnProcedure = New Global.System.Data.DataColumn("Procedure", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcedure)
            Me.columnPayment = New Global.System.Data.DataColumn("Payment", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayment)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnMonth = New Global.System.Data.DataColumn("Month", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMonth)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint", New Global.System.Data.DataColumn() {Me.columnPatientKey, Me.columnReadcode, Me.columnStartDate}, false))
            Me.columnPass.DefaultValue = CType(false,Boolean)
            Me.columnProcedure.DefaultValue = CType("0",String)
            Me.columnType.DefaultValue = CType(0,Short)
            Me.columnEnabled.DefaultValue = CType(true,Boolean)
            Me.CaseSensitive = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewMinorSurgeryPatientsRow() As MinorSurgeryPatientsRow
            Return CType(Me.NewRow,MinorSurgeryPatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MinorSurgeryPatientsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MinorSurgeryPatientsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.MinorSurgeryPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryPatientsRowChanged(Me, New MinorSurgeryPatientsRowChangeEvent(CType(e.Row,MinorSurgeryPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.MinorSurgeryPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryPatientsRowChanging(Me, New MinorSurgeryPatientsRowChangeEvent(CType(e.Row,MinorSurgeryPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.MinorSurgeryPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryPatientsRowDeleted(Me, New MinorSurgeryPatientsRowChangeEvent(CType(e.Row,MinorSurgeryPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.MinorSurgeryPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryPatientsRowDeleting(Me, New MinorSurgeryPatientsRowChangeEvent(CType(e.Row,MinorSurgeryPatientsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveMinorSurgeryPatientsRow(ByVal row As MinorSurgeryPatientsRow)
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
            attribute2.FixedValue = "MinorSurgeryPatientsDataTable"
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
    Partial Public Class MinorInjuryPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnInjuryName As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnInjuryType As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnMonth As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "MinorInjuryPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorInjuryPatientsRowChanging As MinorInjuryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorInjuryPatientsRowChanged As MinorInjuryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorInjuryPatientsRowDeleting As MinorInjuryPatientsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MinorInjuryPatientsRowDeleted As MinorInjuryPatientsRowChangeEventHandler
        
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class AntiCoagPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnOnRegister As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnWarfarinScript As Global.System.Data.DataColumn
        
        Private columnTargetINR As Global.System.Data.DataColumn
        
        Private columnDuration As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnTherapyRec As Global.System.Data.DataColumn
        
        Private columnCarePlan As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnPayment As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnWarfarinStarted As Global.System.Data.DataColumn
        
        Private columnDomiciliaryVisits As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnDiagnosisReadCode As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnCompletiondate As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "AntiCoagPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayment
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property WarfarinStartedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWarfarinStarted
            End Get
        End Property
        
        Public ReadOnly Property DomiciliaryVisitsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDomiciliaryVisits
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisReadCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosisReadCode
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
            End Get
        End Property
        
        Public ReadOnly Property CompletiondateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompletiondate
            End Get
        End Property
        
        Public Event AntiCoagPatientsRowChanging As AntiCoagPatientsRowChangeEventHandler
        
        Public Event AntiCoagPatientsRowChanged As AntiCoagPatientsRowChangeEventHandler
        
        Public Event AntiCoagPatientsRowDeleting As AntiCoagPatientsRowChangeEventHandler
        
        Public Event AntiCoagPatientsRowDeleted As AntiCoagPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AntiCoagPatientsDataTable = CType(MyBase.Clone,AntiCoagPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AntiCoagPatientsDataTable()
        End Function
        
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
            Me.columnOnRegister = MyBase.Columns("OnRegister")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnWarfarinScript = MyBase.Columns("WarfarinScript")
            Me.columnTargetINR = MyBase.Columns("TargetINR")
            Me.columnDuration = MyBase.Columns("Duration")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnTherapyRec = MyBase.Columns("TherapyRec")
            Me.columnCarePlan = MyBase.Columns("CarePlan")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnPayment = MyBase.Columns("Payment")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnWarfarinStarted = MyBase.Columns("WarfarinStarted")
            Me.columnDomiciliaryVisits = MyBase.Columns("DomiciliaryVisits")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnDiagnosisReadCode = MyBase.Columns("DiagnosisReadCode")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
            Me.columnCompletiondate = MyBase.Columns("Completiondate")
        End Sub
        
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
            Me.columnOnRegister = New Global.System.Data.DataColumn("OnRegister", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnRegister)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnWarfarinScript = New Global.System.Data.DataColumn("WarfarinScript", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWarfarinScript)
            Me.columnTargetINR = New Global.System.Data.DataColumn("TargetINR", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTargetINR)
            Me.columnDuration = New Global.System.Data.DataColumn("Duration", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDuration)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnTherapyRec = New Global.System.Data.DataColumn("TherapyRec", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTherapyRec)
            Me.columnCarePlan = New Global.System.Data.DataColumn("CarePlan", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarePlan)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnPayment = New Global.System.Data.DataColumn("Payment", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayment)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnWarfarinStarted = New Global.System.Data.DataColumn("WarfarinStarted", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWarfarinStarted)
            Me.columnDomiciliaryVisits = New Global.System.Data.DataColumn("DomiciliaryVisits", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDomiciliaryVisits)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnDiagnosisReadCode = New Global.System.Data.DataColumn("DiagnosisReadCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosisReadCode)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnCompletiondate = New Global.System.Data.DataColumn("Completiondate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompletiondate)
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AntiCoagPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AntiCoagPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.AntiCoagPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent AntiCoagPatientsRowChanged(Me, New AntiCoagPatientsRowChangeEvent(CType(e.Row,AntiCoagPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.AntiCoagPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent AntiCoagPatientsRowChanging(Me, New AntiCoagPatientsRowChangeEvent(CType(e.Row,AntiCoagPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.AntiCoagPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent AntiCoagPatientsRowDeleted(Me, New AntiCoagPatientsRowChangeEvent(CType(e.Row,AntiCoagPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.AntiCoagPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent AntiCoagPatientsRowDeleting(Me, New AntiCoagPatientsRowChangeEvent(CType(e.Row,AntiCoagPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DepressionPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnOnRegister As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnScript As Global.System.Data.DataColumn
        
        Private columnSelfHelp As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnPHQ9 As Global.System.Data.DataColumn
        
        Private columnManPlan As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnDateRemoved As Global.System.Data.DataColumn
        
        Private columnDiagnosisText As Global.System.Data.DataColumn
        
        Private columnDiagSort As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnPayment As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnActive As Global.System.Data.DataColumn
        
        Private columnCommenceDate As Global.System.Data.DataColumn
        
        Private columnCompleteDate As Global.System.Data.DataColumn
        
        Private columnDiagReadCode As Global.System.Data.DataColumn
        
        Private columnPHQ9Score As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnCompleteReadCode As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnLatestESDate As Global.System.Data.DataColumn
        
        Private columnBPA As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DepressionPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property OnRegisterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnRegister
            End Get
        End Property
        
        Public ReadOnly Property PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoints
            End Get
        End Property
        
        Public ReadOnly Property ScriptColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScript
            End Get
        End Property
        
        Public ReadOnly Property SelfHelpColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSelfHelp
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property PHQ9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnPHQ9
            End Get
        End Property
        
        Public ReadOnly Property ManPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnManPlan
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property DateRemovedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRemoved
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosisText
            End Get
        End Property
        
        Public ReadOnly Property DiagSortColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagSort
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property PaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayment
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property ActiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnActive
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property CompleteReadCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompleteReadCode
            End Get
        End Property
        
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
            End Get
        End Property
        
        Public ReadOnly Property LatestESDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLatestESDate
            End Get
        End Property
        
        Public ReadOnly Property BPAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBPA
            End Get
        End Property
        
        Public Event DepressionPatientsRowChanging As DepressionPatientsRowChangeEventHandler
        
        Public Event DepressionPatientsRowChanged As DepressionPatientsRowChangeEventHandler
        
        Public Event DepressionPatientsRowDeleting As DepressionPatientsRowChangeEventHandler
        
        Public Event DepressionPatientsRowDeleted As DepressionPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DepressionPatientsDataTable = CType(MyBase.Clone,DepressionPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DepressionPatientsDataTable()
        End Function
        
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
            Me.columnOnRegister = MyBase.Columns("OnRegister")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnScript = MyBase.Columns("Script")
            Me.columnSelfHelp = MyBase.Columns("SelfHelp")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnPHQ9 = MyBase.Columns("PHQ9")
            Me.columnManPlan = MyBase.Columns("ManPlan")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnDateRemoved = MyBase.Columns("DateRemoved")
            Me.columnDiagnosisText = MyBase.Columns("DiagnosisText")
            Me.columnDiagSort = MyBase.Columns("DiagSort")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnPayment = MyBase.Columns("Payment")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnActive = MyBase.Columns("Active")
            Me.columnCommenceDate = MyBase.Columns("CommenceDate")
            Me.columnCompleteDate = MyBase.Columns("CompleteDate")
            Me.columnDiagReadCode = MyBase.Columns("DiagReadCode")
            Me.columnPHQ9Score = MyBase.Columns("PHQ9Score")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnCompleteReadCode = MyBase.Columns("CompleteReadCode")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
            Me.columnLatestESDate = MyBase.Columns("LatestESDate")
            Me.columnBPA = MyBase.Columns("BPA")
        End Sub
        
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
            Me.columnOnRegister = New Global.System.Data.DataColumn("OnRegister", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnRegister)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnScript = New Global.System.Data.DataColumn("Script", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScript)
            Me.columnSelfHelp = New Global.System.Data.DataColumn("SelfHelp", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSelfHelp)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnPHQ9 = New Global.System.Data.DataColumn("PHQ9", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPHQ9)
            Me.columnManPlan = New Global.System.Data.DataColumn("ManPlan", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManPlan)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnDateRemoved = New Global.System.Data.DataColumn("DateRemoved", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateRemoved)
            Me.columnDiagnosisText = New Global.System.Data.DataColumn("DiagnosisText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosisText)
            Me.columnDiagSort = New Global.System.Data.DataColumn("DiagSort", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagSort)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnPayment = New Global.System.Data.DataColumn("Payment", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayment)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnActive = New Global.System.Data.DataColumn("Active", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActive)
            Me.columnCommenceDate = New Global.System.Data.DataColumn("CommenceDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCommenceDate)
            Me.columnCompleteDate = New Global.System.Data.DataColumn("CompleteDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompleteDate)
            Me.columnDiagReadCode = New Global.System.Data.DataColumn("DiagReadCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagReadCode)
            Me.columnPHQ9Score = New Global.System.Data.DataColumn("PHQ9Score", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPHQ9Score)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnCompleteReadCode = New Global.System.Data.DataColumn("CompleteReadCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompleteReadCode)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnLatestESDate = New Global.System.Data.DataColumn("LatestESDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLatestESDate)
            Me.columnBPA = New Global.System.Data.DataColumn("BPA", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBPA)
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DepressionPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DepressionPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DepressionPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent DepressionPatientsRowChanged(Me, New DepressionPatientsRowChangeEvent(CType(e.Row,DepressionPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DepressionPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent DepressionPatientsRowChanging(Me, New DepressionPatientsRowChangeEvent(CType(e.Row,DepressionPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DepressionPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent DepressionPatientsRowDeleted(Me, New DepressionPatientsRowChangeEvent(CType(e.Row,DepressionPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DepressionPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent DepressionPatientsRowDeleting(Me, New DepressionPatientsRowChangeEvent(CType(e.Row,DepressionPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DiabetesPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnScr_Ethnicity As Global.System.Data.DataColumn
        
        Private columnScr_BMI As Global.System.Data.DataColumn
        
        Private columnScr_BP As Global.System.Data.DataColumn
        
        Private columnScr_HbA1c As Global.System.Data.DataColumn
        
        Private columnScr_SmokingStatus As Global.System.Data.DataColumn
        
        Private columnScr_eGFR As Global.System.Data.DataColumn
        
        Private columnScr_Cholesterol As Global.System.Data.DataColumn
        
        Private columnScr_UM As Global.System.Data.DataColumn
        
        Private columnScr_Feet As Global.System.Data.DataColumn
        
        Private column_Scr_ACE_A2 As Global.System.Data.DataColumn
        
        Private columnScr_ManagementPlan As Global.System.Data.DataColumn
        
        Private columnScr_Alcohol As Global.System.Data.DataColumn
        
        Private columnScr_CurrentTreatment As Global.System.Data.DataColumn
        
        Private columnScr_LocusOfCare As Global.System.Data.DataColumn
        
        Private columnScr_Albumin As Global.System.Data.DataColumn
        
        Private columnScr_SmokingCessation As Global.System.Data.DataColumn
        
        Private columnOutcome_BP As Global.System.Data.DataColumn
        
        Private columnOutcome_Cholesterol As Global.System.Data.DataColumn
        
        Private columnOutcome_HbA1c As Global.System.Data.DataColumn
        
        Private columnLocusOfCare As Global.System.Data.DataColumn
        
        Private columnCurrentTreatment As Global.System.Data.DataColumn
        
        Private columnFirstCheckupDate As Global.System.Data.DataColumn
        
        Private columnDateTitle As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnInsulinDependant As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnResolved As Global.System.Data.DataColumn
        
        Private columnFirstDiagnosis As Global.System.Data.DataColumn
        
        Private columnLocusOfCareFlag As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnOnInsulin As Global.System.Data.DataColumn
        
        Private columnPaymentGroup As Global.System.Data.DataColumn
        
        Private columnScreeningItemsPassed As Global.System.Data.DataColumn
        
        Private columnOutcomesPassed As Global.System.Data.DataColumn
        
        Private columnLast_BMI As Global.System.Data.DataColumn
        
        Private columnLast_BP As Global.System.Data.DataColumn
        
        Private columnLast_HbA1c As Global.System.Data.DataColumn
        
        Private columnLast_SmokingStatus As Global.System.Data.DataColumn
        
        Private columnLast_SmokingCessation As Global.System.Data.DataColumn
        
        Private columnLast_eGFR As Global.System.Data.DataColumn
        
        Private columnLast_Cholesterol As Global.System.Data.DataColumn
        
        Private columnLast_FootScreen As Global.System.Data.DataColumn
        
        Private columnLast_Alcohol As Global.System.Data.DataColumn
        
        Private columnLast_ManagementPlan As Global.System.Data.DataColumn
        
        Private columnLast_Seen_On As Global.System.Data.DataColumn
        
        Private columnNext_Appointment As Global.System.Data.DataColumn
        
        Private columnExclude_FootScreen As Global.System.Data.DataColumn
        
        Private columnExclude_Smoking As Global.System.Data.DataColumn
        
        Private column_Exclude_ACE_A2 As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DiabetesPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property Scr_EthnicityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_Ethnicity
            End Get
        End Property
        
        Public ReadOnly Property Scr_BMIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_BMI
            End Get
        End Property
        
        Public ReadOnly Property Scr_BPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_BP
            End Get
        End Property
        
        Public ReadOnly Property Scr_HbA1cColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_HbA1c
            End Get
        End Property
        
        Public ReadOnly Property Scr_SmokingStatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_SmokingStatus
            End Get
        End Property
        
        Public ReadOnly Property Scr_eGFRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_eGFR
            End Get
        End Property
        
        Public ReadOnly Property Scr_CholesterolColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_Cholesterol
            End Get
        End Property
        
        Public ReadOnly Property Scr_UMColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_UM
            End Get
        End Property
        
        Public ReadOnly Property Scr_FeetColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_Feet
            End Get
        End Property
        
        Public ReadOnly Property _Scr_ACE_A2Column() As Global.System.Data.DataColumn
            Get
                Return Me.column_Scr_ACE_A2
            End Get
        End Property
        
        Public ReadOnly Property Scr_ManagementPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_ManagementPlan
            End Get
        End Property
        
        Public ReadOnly Property Scr_AlcoholColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_Alcohol
            End Get
        End Property
        
        Public ReadOnly Property Scr_CurrentTreatmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_CurrentTreatment
            End Get
        End Property
        
        Public ReadOnly Property Scr_LocusOfCareColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_LocusOfCare
            End Get
        End Property
        
        Public ReadOnly Property Scr_AlbuminColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_Albumin
            End Get
        End Property
        
        Public ReadOnly Property Scr_SmokingCessationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScr_SmokingCessation
            End Get
        End Property
        
        Public ReadOnly Property Outcome_BPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOutcome_BP
            End Get
        End Property
        
        Public ReadOnly Property Outcome_CholesterolColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOutcome_Cholesterol
            End Get
        End Property
        
        Public ReadOnly Property Outcome_HbA1cColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOutcome_HbA1c
            End Get
        End Property
        
        Public ReadOnly Property LocusOfCareColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocusOfCare
            End Get
        End Property
        
        Public ReadOnly Property CurrentTreatmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCurrentTreatment
            End Get
        End Property
        
        Public ReadOnly Property FirstCheckupDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstCheckupDate
            End Get
        End Property
        
        Public ReadOnly Property DateTitleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateTitle
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property InsulinDependantColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInsulinDependant
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property ResolvedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnResolved
            End Get
        End Property
        
        Public ReadOnly Property FirstDiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property LocusOfCareFlagColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocusOfCareFlag
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property OnInsulinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnInsulin
            End Get
        End Property
        
        Public ReadOnly Property PaymentGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPaymentGroup
            End Get
        End Property
        
        Public ReadOnly Property ScreeningItemsPassedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScreeningItemsPassed
            End Get
        End Property
        
        Public ReadOnly Property OutcomesPassedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOutcomesPassed
            End Get
        End Property
        
        Public ReadOnly Property Last_BMIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_BMI
            End Get
        End Property
        
        Public ReadOnly Property Last_BPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_BP
            End Get
        End Property
        
        Public ReadOnly Property Last_HbA1cColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_HbA1c
            End Get
        End Property
        
        Public ReadOnly Property Last_SmokingStatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_SmokingStatus
            End Get
        End Property
        
        Public ReadOnly Property Last_SmokingCessationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_SmokingCessation
            End Get
        End Property
        
        Public ReadOnly Property Last_eGFRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_eGFR
            End Get
        End Property
        
        Public ReadOnly Property Last_CholesterolColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_Cholesterol
            End Get
        End Property
        
        Public ReadOnly Property Last_FootScreenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_FootScreen
            End Get
        End Property
        
        Public ReadOnly Property Last_AlcoholColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_Alcohol
            End Get
        End Property
        
        Public ReadOnly Property Last_ManagementPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_ManagementPlan
            End Get
        End Property
        
        Public ReadOnly Property Last_Seen_OnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLast_Seen_On
            End Get
        End Property
        
        Public ReadOnly Property Next_AppointmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNext_Appointment
            End Get
        End Property
        
        Public ReadOnly Property Exclude_FootScreenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExclude_FootScreen
            End Get
        End Property
        
        Public ReadOnly Property Exclude_SmokingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExclude_Smoking
            End Get
        End Property
        
        Public ReadOnly Property _Exclude_ACE_A2Column() As Global.System.Data.DataColumn
            Get
                Return Me.column_Exclude_ACE_A2
            End Get
        End Property
        
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
            End Get
        End Property
        
        Public Event DiabetesPatientsRowChanging As DiabetesPatientsRowChangeEventHandler
        
        Public Event DiabetesPatientsRowChanged As DiabetesPatientsRowChangeEventHandler
        
        Public Event DiabetesPatientsRowDeleting As DiabetesPatientsRowChangeEventHandler
        
        Public Event DiabetesPatientsRowDeleted As DiabetesPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DiabetesPatientsDataTable = CType(MyBase.Clone,DiabetesPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DiabetesPatientsDataTable()
        End Function
        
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
            Me.columnScr_Ethnicity = MyBase.Columns("Scr_Ethnicity")
            Me.columnScr_BMI = MyBase.Columns("Scr_BMI")
            Me.columnScr_BP = MyBase.Columns("Scr_BP")
            Me.columnScr_HbA1c = MyBase.Columns("Scr_HbA1c")
            Me.columnScr_SmokingStatus = MyBase.Columns("Scr_SmokingStatus")
            Me.columnScr_eGFR = MyBase.Columns("Scr_eGFR")
            Me.columnScr_Cholesterol = MyBase.Columns("Scr_Cholesterol")
            Me.columnScr_UM = MyBase.Columns("Scr_UM")
            Me.columnScr_Feet = MyBase.Columns("Scr_Feet")
            Me.column_Scr_ACE_A2 = MyBase.Columns("Scr_ACE/A2")
            Me.columnScr_ManagementPlan = MyBase.Columns("Scr_ManagementPlan")
            Me.columnScr_Alcohol = MyBase.Columns("Scr_Alcohol")
            Me.columnScr_CurrentTreatment = MyBase.Columns("Scr_CurrentTreatment")
            Me.columnScr_LocusOfCare = MyBase.Columns("Scr_LocusOfCare")
            Me.columnScr_Albumin = MyBase.Columns("Scr_Albumin")
            Me.columnScr_SmokingCessation = MyBase.Columns("Scr_SmokingCessation")
            Me.columnOutcome_BP = MyBase.Columns("Outcome_BP")
            Me.columnOutcome_Cholesterol = MyBase.Columns("Outcome_Cholesterol")
            Me.columnOutcome_HbA1c = MyBase.Columns("Outcome_HbA1c")
            Me.columnLocusOfCare = MyBase.Columns("LocusOfCare")
            Me.columnCurrentTreatment = MyBase.Columns("CurrentTreatment")
            Me.columnFirstCheckupDate = MyBase.Columns("FirstCheckupDate")
            Me.columnDateTitle = MyBase.Columns("DateTitle")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnType = MyBase.Columns("Type")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnInsulinDependant = MyBase.Columns("InsulinDependant")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnResolved = MyBase.Columns("Resolved")
            Me.columnFirstDiagnosis = MyBase.Columns("FirstDiagnosis")
            Me.columnLocusOfCareFlag = MyBase.Columns("LocusOfCareFlag")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnOnInsulin = MyBase.Columns("OnInsulin")
            Me.columnPaymentGroup = MyBase.Columns("PaymentGroup")
            Me.columnScreeningItemsPassed = MyBase.Columns("ScreeningItemsPassed")
            Me.columnOutcomesPassed = MyBase.Columns("OutcomesPassed")
            Me.columnLast_BMI = MyBase.Columns("Last_BMI")
            Me.columnLast_BP = MyBase.Columns("Last_BP")
            Me.columnLast_HbA1c = MyBase.Columns("Last_HbA1c")
            Me.columnLast_SmokingStatus = MyBase.Columns("Last_SmokingStatus")
            Me.columnLast_SmokingCessation = MyBase.Columns("Last_SmokingCessation")
            Me.columnLast_eGFR = MyBase.Columns("Last_eGFR")
            Me.columnLast_Cholesterol = MyBase.Columns("Last_Cholesterol")
            Me.columnLast_FootScreen = MyBase.Columns("Last_FootScreen")
            Me.columnLast_Alcohol = MyBase.Columns("Last_Alcohol")
            Me.columnLast_ManagementPlan = MyBase.Columns("Last_ManagementPlan")
            Me.columnLast_Seen_On = MyBase.Columns("Last_Seen_On")
            Me.columnNext_Appointment = MyBase.Columns("Next_Appointment")
            Me.columnExclude_FootScreen = MyBase.Columns("Exclude_FootScreen")
            Me.columnExclude_Smoking = MyBase.Columns("Exclude_Smoking")
            Me.column_Exclude_ACE_A2 = MyBase.Columns("Exclude_ACE/A2")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
        End Sub
        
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
            Me.columnScr_Ethnicity = New Global.System.Data.DataColumn("Scr_Ethnicity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_Ethnicity)
            Me.columnScr_BMI = New Global.System.Data.DataColumn("Scr_BMI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_BMI)
            Me.columnScr_BP = New Global.System.Data.DataColumn("Scr_BP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_BP)
            Me.columnScr_HbA1c = New Global.System.Data.DataColumn("Scr_HbA1c", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_HbA1c)
            Me.columnScr_SmokingStatus = New Global.System.Data.DataColumn("Scr_SmokingStatus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_SmokingStatus)
            Me.columnScr_eGFR = New Global.System.Data.DataColumn("Scr_eGFR", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_eGFR)
            Me.columnScr_Cholesterol = New Global.System.Data.DataColumn("Scr_Cholesterol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_Cholesterol)
            Me.columnScr_UM = New Global.System.Data.DataColumn("Scr_UM", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_UM)
            Me.columnScr_Feet = New Global.System.Data.DataColumn("Scr_Feet", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_Feet)
            Me.column_Scr_ACE_A2 = New Global.System.Data.DataColumn("Scr_ACE/A2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Scr_ACE_A2)
            Me.columnScr_ManagementPlan = New Global.System.Data.DataColumn("Scr_ManagementPlan", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_ManagementPlan)
            Me.columnScr_Alcohol = New Global.System.Data.DataColumn("Scr_Alcohol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_Alcohol)
            Me.columnScr_CurrentTreatment = New Global.System.Data.DataColumn("Scr_CurrentTreatment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_CurrentTreatment)
            Me.columnScr_LocusOfCare = New Global.System.Data.DataColumn("Scr_LocusOfCare", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_LocusOfCare)
            Me.columnScr_Albumin = New Global.System.Data.DataColumn("Scr_Albumin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_Albumin)
            Me.columnScr_SmokingCessation = New Global.System.Data.DataColumn("Scr_SmokingCessation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScr_SmokingCessation)
            Me.columnOutcome_BP = New Global.System.Data.DataColumn("Outcome_BP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOutcome_BP)
            Me.columnOutcome_Cholesterol = New Global.System.Data.DataColumn("Outcome_Cholesterol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOutcome_Cholesterol)
            Me.columnOutcome_HbA1c = New Global.System.Data.DataColumn("Outcome_HbA1c", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOutcome_HbA1c)
            Me.columnLocusOfCare = New Global.System.Data.DataColumn("LocusOfCare", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocusOfCare)
            Me.columnCurrentTreatment = New Global.System.Data.DataColumn("CurrentTreatment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrentTreatment)
            Me.columnFirstCheckupDate = New Global.System.Data.DataColumn("FirstCheckupDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstCheckupDate)
            Me.columnDateTitle = New Global.System.Data.DataColumn("DateTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateTitle)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnInsulinDependant = New Global.System.Data.DataColumn("InsulinDependant", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInsulinDependant)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnResolved = New Global.System.Data.DataColumn("Resolved", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnResolved)
            Me.columnFirstDiagnosis = New Global.System.Data.DataColumn("FirstDiagnosis", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstDiagnosis)
            Me.columnLocusOfCareFlag = New Global.System.Data.DataColumn("LocusOfCareFlag", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocusOfCareFlag)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnOnInsulin = New Global.System.Data.DataColumn("OnInsulin", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnInsulin)
            Me.columnPaymentGroup = New Global.System.Data.DataColumn("PaymentGroup", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentGroup)
            Me.columnScreeningItemsPassed = New Global.System.Data.DataColumn("ScreeningItemsPassed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScreeningItemsPassed)
            Me.columnOutcomesPassed = New Global.System.Data.DataColumn("OutcomesPassed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOutcomesPassed)
            Me.columnLast_BMI = New Global.System.Data.DataColumn("Last_BMI", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_BMI)
            Me.columnLast_BP = New Global.System.Data.DataColumn("Last_BP", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_BP)
            Me.columnLast_HbA1c = New Global.System.Data.DataColumn("Last_HbA1c", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_HbA1c)
            Me.columnLast_SmokingStatus = New Global.System.Data.DataColumn("Last_SmokingStatus", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_SmokingStatus)
            Me.columnLast_SmokingCessation = New Global.System.Data.DataColumn("Last_SmokingCessation", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_SmokingCessation)
            Me.columnLast_eGFR = New Global.System.Data.DataColumn("Last_eGFR", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_eGFR)
            Me.columnLast_Cholesterol = New Global.System.Data.DataColumn("Last_Cholesterol", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_Cholesterol)
            Me.columnLast_FootScreen = New Global.System.Data.DataColumn("Last_FootScreen", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_FootScreen)
            Me.columnLast_Alcohol = New Global.System.Data.DataColumn("Last_Alcohol", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_Alcohol)
            Me.columnLast_ManagementPlan = New Global.System.Data.DataColumn("Last_ManagementPlan", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_ManagementPlan)
            Me.columnLast_Seen_On = New Global.System.Data.DataColumn("Last_Seen_On", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLast_Seen_On)
            Me.columnNext_Appointment = New Global.System.Data.DataColumn("Next_Appointment", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNext_Appointment)
            Me.columnExclude_FootScreen = New Global.System.Data.DataColumn("Exclude_FootScreen", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExclude_FootScreen)
            Me.columnExclude_Smoking = New Global.System.Data.DataColumn("Exclude_Smoking", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExclude_Smoking)
            Me.column_Exclude_ACE_A2 = New Global.System.Data.DataColumn("Exclude_ACE/A2", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Exclude_ACE_A2)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DiabetesPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DiabetesPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DiabetesPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsRowChanged(Me, New DiabetesPatientsRowChangeEvent(CType(e.Row,DiabetesPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DiabetesPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsRowChanging(Me, New DiabetesPatientsRowChangeEvent(CType(e.Row,DiabetesPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DiabetesPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsRowDeleted(Me, New DiabetesPatientsRowChangeEvent(CType(e.Row,DiabetesPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DiabetesPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsRowDeleting(Me, New DiabetesPatientsRowChangeEvent(CType(e.Row,DiabetesPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class ImplanonPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "ImplanonPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public Event ImplanonPatientsRowChanging As ImplanonPatientsRowChangeEventHandler
        
        Public Event ImplanonPatientsRowChanged As ImplanonPatientsRowChangeEventHandler
        
        Public Event ImplanonPatientsRowDeleting As ImplanonPatientsRowChangeEventHandler
        
        Public Event ImplanonPatientsRowDeleted As ImplanonPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ImplanonPatientsDataTable = CType(MyBase.Clone,ImplanonPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ImplanonPatientsDataTable()
        End Function
        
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
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnType = MyBase.Columns("Type")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
        End Sub
        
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
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ImplanonPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ImplanonPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ImplanonPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent ImplanonPatientsRowChanged(Me, New ImplanonPatientsRowChangeEvent(CType(e.Row,ImplanonPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ImplanonPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent ImplanonPatientsRowChanging(Me, New ImplanonPatientsRowChangeEvent(CType(e.Row,ImplanonPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ImplanonPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent ImplanonPatientsRowDeleted(Me, New ImplanonPatientsRowChangeEvent(CType(e.Row,ImplanonPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ImplanonPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent ImplanonPatientsRowDeleting(Me, New ImplanonPatientsRowChangeEvent(CType(e.Row,ImplanonPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class IUCDPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnCounselling As Global.System.Data.DataColumn
        
        Private columnIndication As Global.System.Data.DataColumn
        
        Private columnChlamydia As Global.System.Data.DataColumn
        
        Private columnFirstEntry As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnSubType As Global.System.Data.DataColumn
        
        Private columnProcedure As Global.System.Data.DataColumn
        
        Private columnMonth As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "IUCDPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property CounsellingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCounselling
            End Get
        End Property
        
        Public ReadOnly Property IndicationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIndication
            End Get
        End Property
        
        Public ReadOnly Property ChlamydiaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChlamydia
            End Get
        End Property
        
        Public Event IUCDPatientsRowChanging As IUCDPatientsRowChangeEventHandler
        
        Public Event IUCDPatientsRowChanged As IUCDPatientsRowChangeEventHandler
        
        Public Event IUCDPatientsRowDeleting As IUCDPatientsRowChangeEventHandler
        
        Public Event IUCDPatientsRowDeleted As IUCDPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As IUCDPatientsDataTable = CType(MyBase.Clone,IUCDPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New IUCDPatientsDataTable()
        End Function
        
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
            Me.columnCounselling = MyBase.Columns("Counselling")
            Me.columnIndication = MyBase.Columns("Indication")
            Me.columnChlamydia = MyBase.Columns("Chlamydia")
            Me.columnFirstEntry = MyBase.Columns("FirstEntry")
            Me.columnType = MyBase.Columns("Type")
            Me.columnSubType = MyBase.Columns("SubType")
            Me.columnProcedure = MyBase.Columns("Procedure")
            Me.columnMonth = MyBase.Columns("Month")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
        End Sub
        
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
            Me.columnCounselling = New Global.System.Data.DataColumn("Counselling", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCounselling)
            Me.columnIndication = New Global.System.Data.DataColumn("Indication", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIndication)
            Me.columnChlamydia = New Global.System.Data.DataColumn("Chlamydia", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChlamydia)
            Me.columnFirstEntry = New Global.System.Data.DataColumn("FirstEntry", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstEntry)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnSubType = New Global.System.Data.DataColumn("SubType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubType)
            Me.columnProcedure = New Global.System.Data.DataColumn("Procedure", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcedure)
            Me.columnMonth = New Global.System.Data.DataColumn("Month", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMonth)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnIncluded.DefaultValue = true
            Me.columnFirstEntry.DefaultValue = false
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New IUCDPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(IUCDPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.IUCDPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent IUCDPatientsRowChanged(Me, New IUCDPatientsRowChangeEvent(CType(e.Row,IUCDPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.IUCDPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent IUCDPatientsRowChanging(Me, New IUCDPatientsRowChangeEvent(CType(e.Row,IUCDPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.IUCDPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent IUCDPatientsRowDeleted(Me, New IUCDPatientsRowChangeEvent(CType(e.Row,IUCDPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.IUCDPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent IUCDPatientsRowDeleting(Me, New IUCDPatientsRowChangeEvent(CType(e.Row,IUCDPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class SexualHealthPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnFirstEpisode As Global.System.Data.DataColumn
        
        Private columnSexualHistory As Global.System.Data.DataColumn
        
        Private columnHighRiskAssessment As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnContactTracing As Global.System.Data.DataColumn
        
        Private columnCondomsGiven As Global.System.Data.DataColumn
        
        Private columnPrescribing As Global.System.Data.DataColumn
        
        Private columnHealthPromotion As Global.System.Data.DataColumn
        
        Private columnContraception As Global.System.Data.DataColumn
        
        Private columnCervicalSmear As Global.System.Data.DataColumn
        
        Private columnHIVScreening As Global.System.Data.DataColumn
        
        Private columnSyphilisScreening As Global.System.Data.DataColumn
        
        Private columnGonorrhoeaScreening As Global.System.Data.DataColumn
        
        Private columnChlamydiaScreening As Global.System.Data.DataColumn
        
        Private columnHepBScreening As Global.System.Data.DataColumn
        
        Private columnHepBVaccination As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnPassEpisode As Global.System.Data.DataColumn
        
        Private columnIsHighRisk As Global.System.Data.DataColumn
        
        Private columnCompletionDate As Global.System.Data.DataColumn
        
        Private columnPassPatient As Global.System.Data.DataColumn
        
        Private columnPayment As Global.System.Data.DataColumn
        
        Private columnHIVpositive As Global.System.Data.DataColumn
        
        Private columnOpenPass As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "SexualHealthPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property FirstEpisodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstEpisode
            End Get
        End Property
        
        Public ReadOnly Property SexualHistoryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSexualHistory
            End Get
        End Property
        
        Public ReadOnly Property HighRiskAssessmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHighRiskAssessment
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property ContactTracingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContactTracing
            End Get
        End Property
        
        Public ReadOnly Property CondomsGivenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCondomsGiven
            End Get
        End Property
        
        Public ReadOnly Property PrescribingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPrescribing
            End Get
        End Property
        
        Public ReadOnly Property HealthPromotionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHealthPromotion
            End Get
        End Property
        
        Public ReadOnly Property ContraceptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContraception
            End Get
        End Property
        
        Public ReadOnly Property CervicalSmearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCervicalSmear
            End Get
        End Property
        
        Public ReadOnly Property HIVScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHIVScreening
            End Get
        End Property
        
        Public ReadOnly Property SyphilisScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSyphilisScreening
            End Get
        End Property
        
        Public ReadOnly Property GonorrhoeaScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGonorrhoeaScreening
            End Get
        End Property
        
        Public ReadOnly Property ChlamydiaScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChlamydiaScreening
            End Get
        End Property
        
        Public ReadOnly Property HepBScreeningColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHepBScreening
            End Get
        End Property
        
        Public ReadOnly Property HepBVaccinationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHepBVaccination
            End Get
        End Property
        
        Public ReadOnly Property PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoints
            End Get
        End Property
        
        Public ReadOnly Property PassEpisodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassEpisode
            End Get
        End Property
        
        Public ReadOnly Property IsHighRiskColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsHighRisk
            End Get
        End Property
        
        Public ReadOnly Property CompletionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompletionDate
            End Get
        End Property
        
        Public ReadOnly Property PassPatientColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassPatient
            End Get
        End Property
        
        Public ReadOnly Property PaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayment
            End Get
        End Property
        
        Public ReadOnly Property HIVpositiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHIVpositive
            End Get
        End Property
        
        Public ReadOnly Property OpenPassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOpenPass
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public Event SexualHealthPatientsRowChanging As SexualHealthPatientsRowChangeEventHandler
        
        Public Event SexualHealthPatientsRowChanged As SexualHealthPatientsRowChangeEventHandler
        
        Public Event SexualHealthPatientsRowDeleting As SexualHealthPatientsRowChangeEventHandler
        
        Public Event SexualHealthPatientsRowDeleted As SexualHealthPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SexualHealthPatientsDataTable = CType(MyBase.Clone,SexualHealthPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SexualHealthPatientsDataTable()
        End Function
        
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
            Me.columnFirstEpisode = MyBase.Columns("FirstEpisode")
            Me.columnSexualHistory = MyBase.Columns("SexualHistory")
            Me.columnHighRiskAssessment = MyBase.Columns("HighRiskAssessment")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnContactTracing = MyBase.Columns("ContactTracing")
            Me.columnCondomsGiven = MyBase.Columns("CondomsGiven")
            Me.columnPrescribing = MyBase.Columns("Prescribing")
            Me.columnHealthPromotion = MyBase.Columns("HealthPromotion")
            Me.columnContraception = MyBase.Columns("Contraception")
            Me.columnCervicalSmear = MyBase.Columns("CervicalSmear")
            Me.columnHIVScreening = MyBase.Columns("HIVScreening")
            Me.columnSyphilisScreening = MyBase.Columns("SyphilisScreening")
            Me.columnGonorrhoeaScreening = MyBase.Columns("GonorrhoeaScreening")
            Me.columnChlamydiaScreening = MyBase.Columns("ChlamydiaScreening")
            Me.columnHepBScreening = MyBase.Columns("HepBScreening")
            Me.columnHepBVaccination = MyBase.Columns("HepBVaccination")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnPassEpisode = MyBase.Columns("PassEpisode")
            Me.columnIsHighRisk = MyBase.Columns("IsHighRisk")
            Me.columnCompletionDate = MyBase.Columns("CompletionDate")
            Me.columnPassPatient = MyBase.Columns("PassPatient")
            Me.columnPayment = MyBase.Columns("Payment")
            Me.columnHIVpositive = MyBase.Columns("HIVpositive")
            Me.columnOpenPass = MyBase.Columns("OpenPass")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
            Me.columnEnabled = MyBase.Columns("Enabled")
        End Sub
        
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
            Me.columnFirstEpisode = New Global.System.Data.DataColumn("FirstEpisode", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstEpisode)
            Me.columnSexualHistory = New Global.System.Data.DataColumn("SexualHistory", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSexualHistory)
            Me.columnHighRiskAssessment = New Global.System.Data.DataColumn("HighRiskAssessment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHighRiskAssessment)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnContactTracing = New Global.System.Data.DataColumn("ContactTracing", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContactTracing)
            Me.columnCondomsGiven = New Global.System.Data.DataColumn("CondomsGiven", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCondomsGiven)
            Me.columnPrescribing = New Global.System.Data.DataColumn("Prescribing", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrescribing)
            Me.columnHealthPromotion = New Global.System.Data.DataColumn("HealthPromotion", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHealthPromotion)
            Me.columnContraception = New Global.System.Data.DataColumn("Contraception", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContraception)
            Me.columnCervicalSmear = New Global.System.Data.DataColumn("CervicalSmear", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCervicalSmear)
            Me.columnHIVScreening = New Global.System.Data.DataColumn("HIVScreening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHIVScreening)
            Me.columnSyphilisScreening = New Global.System.Data.DataColumn("SyphilisScreening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSyphilisScreening)
            Me.columnGonorrhoeaScreening = New Global.System.Data.DataColumn("GonorrhoeaScreening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGonorrhoeaScreening)
            Me.columnChlamydiaScreening = New Global.System.Data.DataColumn("ChlamydiaScreening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChlamydiaScreening)
            Me.columnHepBScreening = New Global.System.Data.DataColumn("HepBScreening", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHepBScreening)
            Me.columnHepBVaccination = New Global.System.Data.DataColumn("HepBVaccination", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHepBVaccination)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnPassEpisode = New Global.System.Data.DataColumn("PassEpisode", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassEpisode)
            Me.columnIsHighRisk = New Global.System.Data.DataColumn("IsHighRisk", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsHighRisk)
            Me.columnCompletionDate = New Global.System.Data.DataColumn("CompletionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompletionDate)
            Me.columnPassPatient = New Global.System.Data.DataColumn("PassPatient", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassPatient)
            Me.columnPayment = New Global.System.Data.DataColumn("Payment", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayment)
            Me.columnHIVpositive = New Global.System.Data.DataColumn("HIVpositive", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHIVpositive)
            Me.columnOpenPass = New Global.System.Data.DataColumn("OpenPass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOpenPass)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint", New Global.System.Data.DataColumn() {Me.columnPatientKey, Me.columnReadcode, Me.columnStartDate}, false))
            Me.columnStartDate.AllowDBNull = false
            Me.columnFirstEpisode.DefaultValue = false
            Me.columnPassEpisode.DefaultValue = false
            Me.columnIsHighRisk.DefaultValue = false
            Me.columnPassPatient.DefaultValue = false
            Me.columnHIVpositive.DefaultValue = false
            Me.columnOpenPass.DefaultValue = false
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SexualHealthPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SexualHealthPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SexualHealthPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent SexualHealthPatientsRowChanged(Me, New SexualHealthPatientsRowChangeEvent(CType(e.Row,SexualHealthPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SexualHealthPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent SexualHealthPatientsRowChanging(Me, New SexualHealthPatientsRowChangeEvent(CType(e.Row,SexualHealthPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SexualHealthPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent SexualHealthPatientsRowDeleted(Me, New SexualHealthPatientsRowChangeEvent(CType(e.Row,SexualHealthPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SexualHealthPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent SexualHealthPatientsRowDeleting(Me, New SexualHealthPatientsRowChangeEvent(CType(e.Row,SexualHealthPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class NPTestingPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnOnRegister As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnLastScript As Global.System.Data.DataColumn
        
        Private columnDrugName As Global.System.Data.DataColumn
        
        Private columnDateRemoved As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnHighRiskStarted As Global.System.Data.DataColumn
        
        Private columnScript As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnDiagnosisReadcode As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "NPTestingPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property OnRegisterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnRegister
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property LastScriptColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastScript
            End Get
        End Property
        
        Public ReadOnly Property DrugNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDrugName
            End Get
        End Property
        
        Public ReadOnly Property DateRemovedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRemoved
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property HighRiskStartedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHighRiskStarted
            End Get
        End Property
        
        Public ReadOnly Property ScriptColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnScript
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoints
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosisReadcode
            End Get
        End Property
        
        Public Event NPTestingPatientsRowChanging As NPTestingPatientsRowChangeEventHandler
        
        Public Event NPTestingPatientsRowChanged As NPTestingPatientsRowChangeEventHandler
        
        Public Event NPTestingPatientsRowDeleting As NPTestingPatientsRowChangeEventHandler
        
        Public Event NPTestingPatientsRowDeleted As NPTestingPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As NPTestingPatientsDataTable = CType(MyBase.Clone,NPTestingPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New NPTestingPatientsDataTable()
        End Function
        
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
            Me.columnOnRegister = MyBase.Columns("OnRegister")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnLastScript = MyBase.Columns("LastScript")
            Me.columnDrugName = MyBase.Columns("DrugName")
            Me.columnDateRemoved = MyBase.Columns("DateRemoved")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnHighRiskStarted = MyBase.Columns("HighRiskStarted")
            Me.columnScript = MyBase.Columns("Script")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnDiagnosisReadcode = MyBase.Columns("DiagnosisReadcode")
        End Sub
        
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
            Me.columnOnRegister = New Global.System.Data.DataColumn("OnRegister", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnRegister)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnLastScript = New Global.System.Data.DataColumn("LastScript", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastScript)
            Me.columnDrugName = New Global.System.Data.DataColumn("DrugName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDrugName)
            Me.columnDateRemoved = New Global.System.Data.DataColumn("DateRemoved", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateRemoved)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnHighRiskStarted = New Global.System.Data.DataColumn("HighRiskStarted", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHighRiskStarted)
            Me.columnScript = New Global.System.Data.DataColumn("Script", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScript)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnDiagnosisReadcode = New Global.System.Data.DataColumn("DiagnosisReadcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosisReadcode)
            Me.columnOnRegister.DefaultValue = true
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New NPTestingPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(NPTestingPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.NPTestingPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent NPTestingPatientsRowChanged(Me, New NPTestingPatientsRowChangeEvent(CType(e.Row,NPTestingPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.NPTestingPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent NPTestingPatientsRowChanging(Me, New NPTestingPatientsRowChangeEvent(CType(e.Row,NPTestingPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.NPTestingPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent NPTestingPatientsRowDeleted(Me, New NPTestingPatientsRowChangeEvent(CType(e.Row,NPTestingPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.NPTestingPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent NPTestingPatientsRowDeleting(Me, New NPTestingPatientsRowChangeEvent(CType(e.Row,NPTestingPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class MSPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnVisualTesting As Global.System.Data.DataColumn
        
        Private columnDepresScrn As Global.System.Data.DataColumn
        
        Private columnMedReview As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnManPlan As Global.System.Data.DataColumn
        
        Private columnFollowUp As Global.System.Data.DataColumn
        
        Private columnWillFail As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnPointsAtEnd As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnDiagnosisDate As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "MSPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoints
            End Get
        End Property
        
        Public ReadOnly Property VisualTestingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVisualTesting
            End Get
        End Property
        
        Public ReadOnly Property DepresScrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDepresScrn
            End Get
        End Property
        
        Public ReadOnly Property MedReviewColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMedReview
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property ManPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnManPlan
            End Get
        End Property
        
        Public ReadOnly Property FollowUpColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFollowUp
            End Get
        End Property
    End Class
    
    Partial Public Class MinorSurgeryResultsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Sub New()
            MyBase.New
            Me.TableName = "MinorSurgeryResults"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public Event MinorSurgeryResultsRowChanging As MinorSurgeryResultsRowChangeEventHandler
        
        Public Event MinorSurgeryResultsRowChanged As MinorSurgeryResultsRowChangeEventHandler
        
        Public Event MinorSurgeryResultsRowDeleting As MinorSurgeryResultsRowChangeEventHandler
        
        Public Event MinorSurgeryResultsRowDeleted As MinorSurgeryResultsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As MinorSurgeryResultsDataTable = CType(MyBase.Clone,MinorSurgeryResultsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New MinorSurgeryResultsDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnPatientKey = MyBase.Columns("PatientKey")
            Me.columnSurname = MyBase.Columns("Surname")
            Me.columnForename = MyBase.Columns("Forename")
            Me.columnDateOfBirth = MyBase.Columns("DateOfBirth")
            Me.columnSeenBy = MyBase.Columns("SeenBy")
            Me.columnStartDate = MyBase.Columns("StartDate")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnConsent = MyBase.Columns("Consent")
            Me.columnProcedure = MyBase.Columns("Procedure")
            Me.columnPayment = MyBase.Columns("Payment")
            Me.columnType = MyBase.Columns("Type")
            Me.columnMonth = MyBase.Columns("Month")
        End Sub
        
        Private Sub InitClass()
            Me.columnPatientKey = New Global.System.Data.DataColumn("PatientKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPatientKey)
            Me.columnSurname = New Global.System.Data.DataColumn("Surname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSurname)
            Me.columnForename = New Global.System.Data.DataColumn("Forename", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnForename)
            Me.columnDateOfBirth = New Global.System.Data.DataColumn("DateOfBirth", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOfBirth)
            Me.columnSeenBy = New Global.System.Data.DataColumn("SeenBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenBy)
            Me.columnStartDate = New Global.System.Data.DataColumn("StartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartDate)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnConsent = New Global.System.Data.DataColumn("Consent", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConsent)
            Me.columnProcedure = New Global.System.Data.DataColumn("Procedure", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcedure)
            Me.columnPayment = New Global.System.Data.DataColumn("Payment", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayment)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnMonth = New Global.System.Data.DataColumn("Month", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMonth)
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MinorSurgeryResultsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MinorSurgeryResultsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.MinorSurgeryResultsRowChangedEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryResultsRowChanged(Me, New MinorSurgeryResultsRowChangeEvent(CType(e.Row,MinorSurgeryResultsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.MinorSurgeryResultsRowChangingEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryResultsRowChanging(Me, New MinorSurgeryResultsRowChangeEvent(CType(e.Row,MinorSurgeryResultsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.MinorSurgeryResultsRowDeletedEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryResultsRowDeleted(Me, New MinorSurgeryResultsRowChangeEvent(CType(e.Row,MinorSurgeryResultsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.MinorSurgeryResultsRowDeletingEvent) Is Nothing) Then
                RaiseEvent MinorSurgeryResultsRowDeleting(Me, New MinorSurgeryResultsRowChangeEvent(CType(e.Row,MinorSurgeryResultsRow), e.Action))
            End If
        End Sub
        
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
            attribute2.FixedValue = "MinorSurgeryResultsDataTable"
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
    <Global.System.Serializable()>  _
    Partial Public Class AlcoholUsersPatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnOnRegister As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnCriteria_Diagnosis As Global.System.Data.DataColumn
        
        Private columnCriteria_Detox As Global.System.Data.DataColumn
        
        Private columnCriteria_Consumption As Global.System.Data.DataColumn
        
        Private columnCriteria_ManPlan As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnActive As Global.System.Data.DataColumn
        
        Private columnCompletionDate As Global.System.Data.DataColumn
        
        Private columnCompletionReadCode As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnLatestESDate As Global.System.Data.DataColumn
        
        Private columnInitialESDate As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "AlcoholUsersPatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property OnRegisterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnRegister
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoints
            End Get
        End Property
        
        Public ReadOnly Property Criteria_DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCriteria_Diagnosis
            End Get
        End Property
        
        Public ReadOnly Property Criteria_DetoxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCriteria_Detox
            End Get
        End Property
        
        Public ReadOnly Property Criteria_ConsumptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCriteria_Consumption
            End Get
        End Property
        
        Public ReadOnly Property Criteria_ManPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCriteria_ManPlan
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property ActiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnActive
            End Get
        End Property
        
        Public ReadOnly Property CompletionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompletionDate
            End Get
        End Property
        
        Public ReadOnly Property CompletionReadCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompletionReadCode
            End Get
        End Property
        
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
            End Get
        End Property
        
        Public ReadOnly Property LatestESDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLatestESDate
            End Get
        End Property
        
        Public ReadOnly Property InitialESDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInitialESDate
            End Get
        End Property
        
        Public Event AlcoholUsersPatientsRowChanging As AlcoholUsersPatientsRowChangeEventHandler
        
        Public Event AlcoholUsersPatientsRowChanged As AlcoholUsersPatientsRowChangeEventHandler
        
        Public Event AlcoholUsersPatientsRowDeleting As AlcoholUsersPatientsRowChangeEventHandler
        
        Public Event AlcoholUsersPatientsRowDeleted As AlcoholUsersPatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AlcoholUsersPatientsDataTable = CType(MyBase.Clone,AlcoholUsersPatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AlcoholUsersPatientsDataTable()
        End Function
        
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
            Me.columnEnabled = MyBase.Columns("Enabled")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnOnRegister = MyBase.Columns("OnRegister")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnCriteria_Diagnosis = MyBase.Columns("Criteria_Diagnosis")
            Me.columnCriteria_Detox = MyBase.Columns("Criteria_Detox")
            Me.columnCriteria_Consumption = MyBase.Columns("Criteria_Consumption")
            Me.columnCriteria_ManPlan = MyBase.Columns("Criteria_ManPlan")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnActive = MyBase.Columns("Active")
            Me.columnCompletionDate = MyBase.Columns("CompletionDate")
            Me.columnCompletionReadCode = MyBase.Columns("CompletionReadCode")
            Me.columnIsDeducted = MyBase.Columns("IsDeducted")
            Me.columnDeductionDate = MyBase.Columns("DeductionDate")
            Me.columnLatestESDate = MyBase.Columns("LatestESDate")
            Me.columnInitialESDate = MyBase.Columns("InitialESDate")
        End Sub
        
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
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnOnRegister = New Global.System.Data.DataColumn("OnRegister", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnRegister)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnCriteria_Diagnosis = New Global.System.Data.DataColumn("Criteria_Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCriteria_Diagnosis)
            Me.columnCriteria_Detox = New Global.System.Data.DataColumn("Criteria_Detox", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCriteria_Detox)
            Me.columnCriteria_Consumption = New Global.System.Data.DataColumn("Criteria_Consumption", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCriteria_Consumption)
            Me.columnCriteria_ManPlan = New Global.System.Data.DataColumn("Criteria_ManPlan", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCriteria_ManPlan)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnActive = New Global.System.Data.DataColumn("Active", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActive)
            Me.columnCompletionDate = New Global.System.Data.DataColumn("CompletionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompletionDate)
            Me.columnCompletionReadCode = New Global.System.Data.DataColumn("CompletionReadCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompletionReadCode)
            Me.columnIsDeducted = New Global.System.Data.DataColumn("IsDeducted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsDeducted)
            Me.columnDeductionDate = New Global.System.Data.DataColumn("DeductionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductionDate)
            Me.columnLatestESDate = New Global.System.Data.DataColumn("LatestESDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLatestESDate)
            Me.columnInitialESDate = New Global.System.Data.DataColumn("InitialESDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInitialESDate)
            Me.columnPatientKey.AllowDBNull = false
            Me.columnEnabled.DefaultValue = true
            Me.columnActive.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AlcoholUsersPatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AlcoholUsersPatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.AlcoholUsersPatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent AlcoholUsersPatientsRowChanged(Me, New AlcoholUsersPatientsRowChangeEvent(CType(e.Row,AlcoholUsersPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.AlcoholUsersPatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent AlcoholUsersPatientsRowChanging(Me, New AlcoholUsersPatientsRowChangeEvent(CType(e.Row,AlcoholUsersPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.AlcoholUsersPatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent AlcoholUsersPatientsRowDeleted(Me, New AlcoholUsersPatientsRowChangeEvent(CType(e.Row,AlcoholUsersPatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.AlcoholUsersPatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent AlcoholUsersPatientsRowDeleting(Me, New AlcoholUsersPatientsRowChangeEvent(CType(e.Row,AlcoholUsersPatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DiabetesPatientsOldDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnPointsScr As Global.System.Data.DataColumn
        
        Private columnPointsMan As Global.System.Data.DataColumn
        
        Private columnPaymentScr As Global.System.Data.DataColumn
        
        Private columnPaymentMan As Global.System.Data.DataColumn
        
        Private columnS_Ethnicity As Global.System.Data.DataColumn
        
        Private columnS_Height As Global.System.Data.DataColumn
        
        Private columnS_Weight As Global.System.Data.DataColumn
        
        Private columnS_BMI As Global.System.Data.DataColumn
        
        Private columnS_BP As Global.System.Data.DataColumn
        
        Private columnS_HbA1c As Global.System.Data.DataColumn
        
        Private columnS_Smoke As Global.System.Data.DataColumn
        
        Private columnS_eGFR As Global.System.Data.DataColumn
        
        Private columnS_Chol As Global.System.Data.DataColumn
        
        Private columnS_UM As Global.System.Data.DataColumn
        
        Private columnS_Feet As Global.System.Data.DataColumn
        
        Private columnM_HbA1c As Global.System.Data.DataColumn
        
        Private columnM_Chol As Global.System.Data.DataColumn
        
        Private columnM_BP As Global.System.Data.DataColumn
        
        Private column_M_ACE_A2 As Global.System.Data.DataColumn
        
        Private columnM_ManagementPlan As Global.System.Data.DataColumn
        
        Private columnM_Alcohol As Global.System.Data.DataColumn
        
        Private columnM_Treatment As Global.System.Data.DataColumn
        
        Private columnM_CareLocus As Global.System.Data.DataColumn
        
        Private columnM_Albumin As Global.System.Data.DataColumn
        
        Private columnM_Smoke As Global.System.Data.DataColumn
        
        Private columnFirstCheckupDate As Global.System.Data.DataColumn
        
        Private columnDateTitle As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnLastSeenOn As Global.System.Data.DataColumn
        
        Private columnLocusOfCare As Global.System.Data.DataColumn
        
        Private columnCurrentTreatment As Global.System.Data.DataColumn
        
        Private columnInsulinDependant As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnResolved As Global.System.Data.DataColumn
        
        Private columnFirstDiagnosis As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DiabetesPatientsOld"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property PointsScrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPointsScr
            End Get
        End Property
        
        Public ReadOnly Property PointsManColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPointsMan
            End Get
        End Property
        
        Public ReadOnly Property PaymentScrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPaymentScr
            End Get
        End Property
        
        Public ReadOnly Property PaymentManColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPaymentMan
            End Get
        End Property
        
        Public ReadOnly Property S_EthnicityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Ethnicity
            End Get
        End Property
        
        Public ReadOnly Property S_HeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Height
            End Get
        End Property
        
        Public ReadOnly Property S_WeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Weight
            End Get
        End Property
        
        Public ReadOnly Property S_BMIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_BMI
            End Get
        End Property
        
        Public ReadOnly Property S_BPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_BP
            End Get
        End Property
        
        Public ReadOnly Property S_HbA1cColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_HbA1c
            End Get
        End Property
        
        Public ReadOnly Property S_SmokeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Smoke
            End Get
        End Property
        
        Public ReadOnly Property S_eGFRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_eGFR
            End Get
        End Property
        
        Public ReadOnly Property S_CholColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Chol
            End Get
        End Property
        
        Public ReadOnly Property S_UMColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_UM
            End Get
        End Property
        
        Public ReadOnly Property S_FeetColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnS_Feet
            End Get
        End Property
        
        Public ReadOnly Property M_HbA1cColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_HbA1c
            End Get
        End Property
        
        Public ReadOnly Property M_CholColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_Chol
            End Get
        End Property
        
        Public ReadOnly Property M_BPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_BP
            End Get
        End Property
        
        Public ReadOnly Property _M_ACE_A2Column() As Global.System.Data.DataColumn
            Get
                Return Me.column_M_ACE_A2
            End Get
        End Property
        
        Public ReadOnly Property M_ManagementPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_ManagementPlan
            End Get
        End Property
        
        Public ReadOnly Property M_AlcoholColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_Alcohol
            End Get
        End Property
        
        Public ReadOnly Property M_TreatmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_Treatment
            End Get
        End Property
        
        Public ReadOnly Property M_CareLocusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_CareLocus
            End Get
        End Property
        
        Public ReadOnly Property M_AlbuminColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_Albumin
            End Get
        End Property
        
        Public ReadOnly Property M_SmokeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnM_Smoke
            End Get
        End Property
        
        Public ReadOnly Property FirstCheckupDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstCheckupDate
            End Get
        End Property
        
        Public ReadOnly Property DateTitleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateTitle
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property LastSeenOnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastSeenOn
            End Get
        End Property
        
        Public ReadOnly Property LocusOfCareColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocusOfCare
            End Get
        End Property
        
        Public ReadOnly Property CurrentTreatmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCurrentTreatment
            End Get
        End Property
        
        Public ReadOnly Property InsulinDependantColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInsulinDependant
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property ResolvedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnResolved
            End Get
        End Property
        
        Public ReadOnly Property FirstDiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public Event DiabetesPatientsOldRowChanging As DiabetesPatientsOldRowChangeEventHandler
        
        Public Event DiabetesPatientsOldRowChanged As DiabetesPatientsOldRowChangeEventHandler
        
        Public Event DiabetesPatientsOldRowDeleting As DiabetesPatientsOldRowChangeEventHandler
        
        Public Event DiabetesPatientsOldRowDeleted As DiabetesPatientsOldRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DiabetesPatientsOldDataTable = CType(MyBase.Clone,DiabetesPatientsOldDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DiabetesPatientsOldDataTable()
        End Function
        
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
            Me.columnPointsScr = MyBase.Columns("PointsScr")
            Me.columnPointsMan = MyBase.Columns("PointsMan")
            Me.columnPaymentScr = MyBase.Columns("PaymentScr")
            Me.columnPaymentMan = MyBase.Columns("PaymentMan")
            Me.columnS_Ethnicity = MyBase.Columns("S_Ethnicity")
            Me.columnS_Height = MyBase.Columns("S_Height")
            Me.columnS_Weight = MyBase.Columns("S_Weight")
            Me.columnS_BMI = MyBase.Columns("S_BMI")
            Me.columnS_BP = MyBase.Columns("S_BP")
            Me.columnS_HbA1c = MyBase.Columns("S_HbA1c")
            Me.columnS_Smoke = MyBase.Columns("S_Smoke")
            Me.columnS_eGFR = MyBase.Columns("S_eGFR")
            Me.columnS_Chol = MyBase.Columns("S_Chol")
            Me.columnS_UM = MyBase.Columns("S_UM")
            Me.columnS_Feet = MyBase.Columns("S_Feet")
            Me.columnM_HbA1c = MyBase.Columns("M_HbA1c")
            Me.columnM_Chol = MyBase.Columns("M_Chol")
            Me.columnM_BP = MyBase.Columns("M_BP")
            Me.column_M_ACE_A2 = MyBase.Columns("M_ACE/A2")
            Me.columnM_ManagementPlan = MyBase.Columns("M_ManagementPlan")
            Me.columnM_Alcohol = MyBase.Columns("M_Alcohol")
            Me.columnM_Treatment = MyBase.Columns("M_Treatment")
            Me.columnM_CareLocus = MyBase.Columns("M_CareLocus")
            Me.columnM_Albumin = MyBase.Columns("M_Albumin")
            Me.columnM_Smoke = MyBase.Columns("M_Smoke")
            Me.columnFirstCheckupDate = MyBase.Columns("FirstCheckupDate")
            Me.columnDateTitle = MyBase.Columns("DateTitle")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnType = MyBase.Columns("Type")
            Me.columnSex = MyBase.Columns("Sex")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnLastSeenOn = MyBase.Columns("LastSeenOn")
            Me.columnLocusOfCare = MyBase.Columns("LocusOfCare")
            Me.columnCurrentTreatment = MyBase.Columns("CurrentTreatment")
            Me.columnInsulinDependant = MyBase.Columns("InsulinDependant")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnResolved = MyBase.Columns("Resolved")
            Me.columnFirstDiagnosis = MyBase.Columns("FirstDiagnosis")
            Me.columnEnabled = MyBase.Columns("Enabled")
        End Sub
        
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
            Me.columnPointsScr = New Global.System.Data.DataColumn("PointsScr", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPointsScr)
            Me.columnPointsMan = New Global.System.Data.DataColumn("PointsMan", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPointsMan)
            Me.columnPaymentScr = New Global.System.Data.DataColumn("PaymentScr", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentScr)
            Me.columnPaymentMan = New Global.System.Data.DataColumn("PaymentMan", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentMan)
            Me.columnS_Ethnicity = New Global.System.Data.DataColumn("S_Ethnicity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Ethnicity)
            Me.columnS_Height = New Global.System.Data.DataColumn("S_Height", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Height)
            Me.columnS_Weight = New Global.System.Data.DataColumn("S_Weight", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Weight)
            Me.columnS_BMI = New Global.System.Data.DataColumn("S_BMI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_BMI)
            Me.columnS_BP = New Global.System.Data.DataColumn("S_BP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_BP)
            Me.columnS_HbA1c = New Global.System.Data.DataColumn("S_HbA1c", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_HbA1c)
            Me.columnS_Smoke = New Global.System.Data.DataColumn("S_Smoke", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Smoke)
            Me.columnS_eGFR = New Global.System.Data.DataColumn("S_eGFR", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_eGFR)
            Me.columnS_Chol = New Global.System.Data.DataColumn("S_Chol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Chol)
            Me.columnS_UM = New Global.System.Data.DataColumn("S_UM", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_UM)
            Me.columnS_Feet = New Global.System.Data.DataColumn("S_Feet", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnS_Feet)
            Me.columnM_HbA1c = New Global.System.Data.DataColumn("M_HbA1c", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_HbA1c)
            Me.columnM_Chol = New Global.System.Data.DataColumn("M_Chol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_Chol)
            Me.columnM_BP = New Global.System.Data.DataColumn("M_BP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_BP)
            Me.column_M_ACE_A2 = New Global.System.Data.DataColumn("M_ACE/A2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_M_ACE_A2)
            Me.columnM_ManagementPlan = New Global.System.Data.DataColumn("M_ManagementPlan", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_ManagementPlan)
            Me.columnM_Alcohol = New Global.System.Data.DataColumn("M_Alcohol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_Alcohol)
            Me.columnM_Treatment = New Global.System.Data.DataColumn("M_Treatment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_Treatment)
            Me.columnM_CareLocus = New Global.System.Data.DataColumn("M_CareLocus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_CareLocus)
            Me.columnM_Albumin = New Global.System.Data.DataColumn("M_Albumin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_Albumin)
            Me.columnM_Smoke = New Global.System.Data.DataColumn("M_Smoke", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnM_Smoke)
            Me.columnFirstCheckupDate = New Global.System.Data.DataColumn("FirstCheckupDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstCheckupDate)
            Me.columnDateTitle = New Global.System.Data.DataColumn("DateTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateTitle)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnSex = New Global.System.Data.DataColumn("Sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSex)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnLastSeenOn = New Global.System.Data.DataColumn("LastSeenOn", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastSeenOn)
            Me.columnLocusOfCare = New Global.System.Data.DataColumn("LocusOfCare", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocusOfCare)
            Me.columnCurrentTreatment = New Global.System.Data.DataColumn("CurrentTreatment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrentTreatment)
            Me.columnInsulinDependant = New Global.System.Data.DataColumn("InsulinDependant", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInsulinDependant)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnResolved = New Global.System.Data.DataColumn("Resolved", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnResolved)
            Me.columnFirstDiagnosis = New Global.System.Data.DataColumn("FirstDiagnosis", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstDiagnosis)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DiabetesPatientsOldRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DiabetesPatientsOldRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DiabetesPatientsOldRowChangedEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsOldRowChanged(Me, New DiabetesPatientsOldRowChangeEvent(CType(e.Row,DiabetesPatientsOldRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DiabetesPatientsOldRowChangingEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsOldRowChanging(Me, New DiabetesPatientsOldRowChangeEvent(CType(e.Row,DiabetesPatientsOldRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DiabetesPatientsOldRowDeletedEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsOldRowDeleted(Me, New DiabetesPatientsOldRowChangeEvent(CType(e.Row,DiabetesPatientsOldRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DiabetesPatientsOldRowDeletingEvent) Is Nothing) Then
                RaiseEvent DiabetesPatientsOldRowDeleting(Me, New DiabetesPatientsOldRowChangeEvent(CType(e.Row,DiabetesPatientsOldRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DepressionManagementDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnManagementPlanDate As Global.System.Data.DataColumn
        
        Private columnIncludedForAudit As Global.System.Data.DataColumn
        
        Private columnComment As Global.System.Data.DataColumn
        
        Private columnPassingPlan As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnPassingManagementPlan As Global.System.Data.DataColumn
        
        Private columnActive As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DepressionManagement"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property ManagementPlanDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnManagementPlanDate
            End Get
        End Property
        
        Public ReadOnly Property IncludedForAuditColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncludedForAudit
            End Get
        End Property
        
        Public ReadOnly Property CommentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnComment
            End Get
        End Property
        
        Public ReadOnly Property PassingPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassingPlan
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property PassingManagementPlanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassingManagementPlan
            End Get
        End Property
        
        Public ReadOnly Property ActiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnActive
            End Get
        End Property
        
        Public Event DepressionManagementRowChanging As DepressionManagementRowChangeEventHandler
        
        Public Event DepressionManagementRowChanged As DepressionManagementRowChangeEventHandler
        
        Public Event DepressionManagementRowDeleting As DepressionManagementRowChangeEventHandler
        
        Public Event DepressionManagementRowDeleted As DepressionManagementRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DepressionManagementDataTable = CType(MyBase.Clone,DepressionManagementDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DepressionManagementDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnPatientKey = MyBase.Columns("PatientKey")
            Me.columnSurname = MyBase.Columns("Surname")
            Me.columnForename = MyBase.Columns("Forename")
            Me.columnDateOfBirth = MyBase.Columns("DateOfBirth")
            Me.columnManagementPlanDate = MyBase.Columns("ManagementPlanDate")
            Me.columnIncludedForAudit = MyBase.Columns("IncludedForAudit")
            Me.columnComment = MyBase.Columns("Comment")
            Me.columnPassingPlan = MyBase.Columns("PassingPlan")
            Me.columnSeenByClinicianCode = MyBase.Columns("SeenByClinicianCode")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnPassingManagementPlan = MyBase.Columns("PassingManagementPlan")
            Me.columnActive = MyBase.Columns("Active")
        End Sub
        
        Private Sub InitClass()
            Me.columnPatientKey = New Global.System.Data.DataColumn("PatientKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPatientKey)
            Me.columnSurname = New Global.System.Data.DataColumn("Surname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSurname)
            Me.columnForename = New Global.System.Data.DataColumn("Forename", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnForename)
            Me.columnDateOfBirth = New Global.System.Data.DataColumn("DateOfBirth", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOfBirth)
            Me.columnManagementPlanDate = New Global.System.Data.DataColumn("ManagementPlanDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManagementPlanDate)
            Me.columnIncludedForAudit = New Global.System.Data.DataColumn("IncludedForAudit", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncludedForAudit)
            Me.columnComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnComment)
            Me.columnPassingPlan = New Global.System.Data.DataColumn("PassingPlan", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassingPlan)
            Me.columnSeenByClinicianCode = New Global.System.Data.DataColumn("SeenByClinicianCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByClinicianCode)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnPassingManagementPlan = New Global.System.Data.DataColumn("PassingManagementPlan", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassingManagementPlan)
            Me.columnActive = New Global.System.Data.DataColumn("Active", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActive)
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DepressionManagementRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DepressionManagementRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DepressionManagementRowChangedEvent) Is Nothing) Then
                RaiseEvent DepressionManagementRowChanged(Me, New DepressionManagementRowChangeEvent(CType(e.Row,DepressionManagementRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DepressionManagementRowChangingEvent) Is Nothing) Then
                RaiseEvent DepressionManagementRowChanging(Me, New DepressionManagementRowChangeEvent(CType(e.Row,DepressionManagementRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DepressionManagementRowDeletedEvent) Is Nothing) Then
                RaiseEvent DepressionManagementRowDeleted(Me, New DepressionManagementRowChangeEvent(CType(e.Row,DepressionManagementRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DepressionManagementRowDeletingEvent) Is Nothing) Then
                RaiseEvent DepressionManagementRowDeleting(Me, New DepressionManagementRowChangeEvent(CType(e.Row,DepressionManagementRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DVT_PatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnNormal As Global.System.Data.DataColumn
        
        Private columnAbnormal As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DVT Patients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property IsDeductedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsDeducted
            End Get
        End Property
        
        Public ReadOnly Property DeductionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductionDate
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property PassColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPass
            End Get
        End Property
        
        Public ReadOnly Property NormalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNormal
            End Get
        End Property
        
        Public ReadOnly Property AbnormalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAbnormal
            End Get
        End Property
        
        Public Event DVT_PatientsRowChanging As DVT_PatientsRowChangeEventHandler
        
        Public Event DVT_PatientsRowChanged As DVT_PatientsRowChangeEventHandler
        
        Public Event DVT_PatientsRowDeleting As DVT_PatientsRowChangeEventHandler
        
        Public Event DVT_PatientsRowDeleted As DVT_PatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DVT_PatientsDataTable = CType(MyBase.Clone,DVT_PatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DVT_PatientsDataTable()
        End Function
        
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
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnNormal = MyBase.Columns("Normal")
            Me.columnAbnormal = MyBase.Columns("Abnormal")
        End Sub
        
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
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnNormal = New Global.System.Data.DataColumn("Normal", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNormal)
            Me.columnAbnormal = New Global.System.Data.DataColumn("Abnormal", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAbnormal)
            Me.columnPatientKey.AllowDBNull = false
            Me.columnReadcode.AllowDBNull = false
            Me.columnStartDate.AllowDBNull = false
            Me.columnEnabled.DefaultValue = true
            Me.columnIncluded.DefaultValue = true
            Me.columnPass.DefaultValue = false
            Me.columnNormal.DefaultValue = false
            Me.columnAbnormal.DefaultValue = false
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DVT_PatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DVT_PatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DVT_PatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent DVT_PatientsRowChanged(Me, New DVT_PatientsRowChangeEvent(CType(e.Row,DVT_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DVT_PatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent DVT_PatientsRowChanging(Me, New DVT_PatientsRowChangeEvent(CType(e.Row,DVT_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DVT_PatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent DVT_PatientsRowDeleted(Me, New DVT_PatientsRowChangeEvent(CType(e.Row,DVT_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DVT_PatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent DVT_PatientsRowDeleting(Me, New DVT_PatientsRowChangeEvent(CType(e.Row,DVT_PatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class Chronic_Pain_PatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Sub New()
            MyBase.New
            Me.TableName = "Chronic_Pain_Patients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property ReferralDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReferralDate
            End Get
        End Property
    End Class
    
    Partial Public Class PolyPharm_PatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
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
            Me.columnReviewDate = MyBase.Columns("ReviewDate")
            Me.columnPassReview = MyBase.Columns("PassReview")
            Me.columnPassingReviews = MyBase.Columns("PassingReviews")
            Me.columnFailingReviews = MyBase.Columns("FailingReviews")
            Me.columnConsent = MyBase.Columns("Consent")
            Me.columnReview = MyBase.Columns("Review")
            Me.columnDrugStatus = MyBase.Columns("DrugStatus")
            Me.columnPassConsent = MyBase.Columns("PassConsent")
            Me.columnReviewThisYear = MyBase.Columns("ReviewThisYear")
            Me.columnPassAssessment = MyBase.Columns("PassAssessment")
            Me.columnPassFollowup = MyBase.Columns("PassFollowup")
            Me.columnAssessment = MyBase.Columns("Assessment")
            Me.columnAssessDate = MyBase.Columns("AssessDate")
            Me.columnStoppedDrugs = MyBase.Columns("StoppedDrugs")
            Me.columnChangedDrugs = MyBase.Columns("ChangedDrugs")
            Me.columnCareHome = MyBase.Columns("CareHome")
        End Sub
        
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
            Me.columnReviewDate = New Global.System.Data.DataColumn("ReviewDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReviewDate)
            Me.columnPassReview = New Global.System.Data.DataColumn("PassReview", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassReview)
            Me.columnPassingReviews = New Global.System.Data.DataColumn("PassingReviews", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassingReviews)
            Me.columnFailingReviews = New Global.System.Data.DataColumn("FailingReviews", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFailingReviews)
            Me.columnConsent = New Global.System.Data.DataColumn("Consent", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConsent)
            Me.columnReview = New Global.System.Data.DataColumn("Review", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReview)
            Me.columnDrugStatus = New Global.System.Data.DataColumn("DrugStatus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDrugStatus)
            Me.columnPassConsent = New Global.System.Data.DataColumn("PassConsent", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassConsent)
            Me.columnReviewThisYear = New Global.System.Data.DataColumn("ReviewThisYear", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReviewThisYear)
            Me.columnPassAssessment = New Global.System.Data.DataColumn("PassAssessment", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassAssessment)
            Me.columnPassFollowup = New Global.System.Data.DataColumn("PassFollowup", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassFollowup)
            Me.columnAssessment = New Global.System.Data.DataColumn("Assessment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAssessment)
            Me.columnAssessDate = New Global.System.Data.DataColumn("AssessDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAssessDate)
            Me.columnStoppedDrugs = New Global.System.Data.DataColumn("StoppedDrugs", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStoppedDrugs)
            Me.columnChangedDrugs = New Global.System.Data.DataColumn("ChangedDrugs", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangedDrugs)
            Me.columnCareHome = New Global.System.Data.DataColumn("CareHome", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCareHome)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPatientKey}, true))
            Me.columnPatientKey.Unique = true
            Me.columnPatientKey.AllowDBNull = false
            Me.columnReadcode.AllowDBNull = false
            Me.columnStartDate.AllowDBNull = false
            Me.columnIsDeducted.DefaultValue = false
            Me.columnEnabled.DefaultValue = true
            Me.columnIncluded.DefaultValue = false
            Me.columnPassReview.DefaultValue = false
            Me.columnConsent.DefaultValue = false
            Me.columnPassConsent.DefaultValue = false
            Me.columnReviewThisYear.DefaultValue = false
            Me.columnPassAssessment.DefaultValue = false
            Me.columnPassFollowup.DefaultValue = false
            Me.columnStoppedDrugs.DefaultValue = false
            Me.columnChangedDrugs.DefaultValue = false
            Me.columnCareHome.DefaultValue = false
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PolyPharm_PatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PolyPharm_PatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.PolyPharm_PatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent PolyPharm_PatientsRowChanged(Me, New PolyPharm_PatientsRowChangeEvent(CType(e.Row,PolyPharm_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.PolyPharm_PatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent PolyPharm_PatientsRowChanging(Me, New PolyPharm_PatientsRowChangeEvent(CType(e.Row,PolyPharm_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.PolyPharm_PatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent PolyPharm_PatientsRowDeleted(Me, New PolyPharm_PatientsRowChangeEvent(CType(e.Row,PolyPharm_PatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.PolyPharm_PatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent PolyPharm_PatientsRowDeleting(Me, New PolyPharm_PatientsRowChangeEvent(CType(e.Row,PolyPharm_PatientsRow), e.Action))
            End If
        End Sub
        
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
            attribute2.FixedValue = "PolyPharm_PatientsDataTable"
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
    <Global.System.Serializable()>  _
    Partial Public Class LDpatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnDiagnosis As Global.System.Data.DataColumn
        
        Private columnSeverity As Global.System.Data.DataColumn
        
        Private columnLiving As Global.System.Data.DataColumn
        
        Private columnSupport As Global.System.Data.DataColumn
        
        Private columnKin As Global.System.Data.DataColumn
        
        Private columnCarer As Global.System.Data.DataColumn
        
        Private columnIncapacity As Global.System.Data.DataColumn
        
        Private columnAge As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "LDpatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property CHINumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCHINumber
            End Get
        End Property
        
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        Public ReadOnly Property ForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForename
            End Get
        End Property
        
        Public ReadOnly Property DateOfBirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfBirth
            End Get
        End Property
        
        Public ReadOnly Property SeenByClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property RegisteredClinicianCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRegisteredClinicianCode
            End Get
        End Property
        
        Public ReadOnly Property ReadcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadcode
            End Get
        End Property
        
        Public ReadOnly Property EncounterKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEncounterKey
            End Get
        End Property
        
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property
        
        Public ReadOnly Property DateRecordedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateRecorded
            End Get
        End Property
        
        Public ReadOnly Property ExtensionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtension
            End Get
        End Property
        
        Public ReadOnly Property SexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSex
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public ReadOnly Property DiagnosisColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDiagnosis
            End Get
        End Property
        
        Public ReadOnly Property SeverityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeverity
            End Get
        End Property
        
        Public ReadOnly Property LivingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLiving
            End Get
        End Property
        
        Public ReadOnly Property SupportColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupport
            End Get
        End Property
        
        Public ReadOnly Property KinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKin
            End Get
        End Property
        
        Public ReadOnly Property CarerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarer
            End Get
        End Property
        
        Public ReadOnly Property IncapacityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncapacity
            End Get
        End Property
        
        Public ReadOnly Property AgeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAge
            End Get
        End Property
        
        Public ReadOnly Property SeenByNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeenByName
            End Get
        End Property
        
        Public ReadOnly Property EnabledColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnabled
            End Get
        End Property
        
        Public Event LDpatientsRowChanging As LDpatientsRowChangeEventHandler
        
        Public Event LDpatientsRowChanged As LDpatientsRowChangeEventHandler
        
        Public Event LDpatientsRowDeleting As LDpatientsRowChangeEventHandler
        
        Public Event LDpatientsRowDeleted As LDpatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As LDpatientsDataTable = CType(MyBase.Clone,LDpatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New LDpatientsDataTable()
        End Function
        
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
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnDiagnosis = MyBase.Columns("Diagnosis")
            Me.columnSeverity = MyBase.Columns("Severity")
            Me.columnLiving = MyBase.Columns("Living")
            Me.columnSupport = MyBase.Columns("Support")
            Me.columnKin = MyBase.Columns("Kin")
            Me.columnCarer = MyBase.Columns("Carer")
            Me.columnIncapacity = MyBase.Columns("Incapacity")
            Me.columnAge = MyBase.Columns("Age")
            Me.columnSeenByName = MyBase.Columns("SeenByName")
            Me.columnEnabled = MyBase.Columns("Enabled")
        End Sub
        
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
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnDiagnosis = New Global.System.Data.DataColumn("Diagnosis", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiagnosis)
            Me.columnSeverity = New Global.System.Data.DataColumn("Severity", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeverity)
            Me.columnLiving = New Global.System.Data.DataColumn("Living", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLiving)
            Me.columnSupport = New Global.System.Data.DataColumn("Support", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupport)
            Me.columnKin = New Global.System.Data.DataColumn("Kin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKin)
            Me.columnCarer = New Global.System.Data.DataColumn("Carer", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarer)
            Me.columnIncapacity = New Global.System.Data.DataColumn("Incapacity", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncapacity)
            Me.columnAge = New Global.System.Data.DataColumn("Age", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAge)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LDpatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LDpatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.LDpatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent LDpatientsRowChanged(Me, New LDpatientsRowChangeEvent(CType(e.Row,LDpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.LDpatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent LDpatientsRowChanging(Me, New LDpatientsRowChangeEvent(CType(e.Row,LDpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.LDpatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent LDpatientsRowDeleted(Me, New LDpatientsRowChangeEvent(CType(e.Row,LDpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.LDpatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent LDpatientsRowDeleting(Me, New LDpatientsRowChangeEvent(CType(e.Row,LDpatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class KWpatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnSeenByClinicianCode As Global.System.Data.DataColumn
        
        Private columnRegisteredClinicianCode As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnEncounterKey As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnDateRecorded As Global.System.Data.DataColumn
        
        Private columnExtension As Global.System.Data.DataColumn
        
        Private columnSex As Global.System.Data.DataColumn
        
        Private columnIsDeducted As Global.System.Data.DataColumn
        
        Private columnDeductionDate As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnSeenByName As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "KWpatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property PatientKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPatientKey
            End Get
        End Property
        
        Public ReadOnly Property IncludedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncluded
            End Get
        End Property
        
        Public ReadOnly Property NodeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNodeID
            End Get
        End Property
        
        Public Event KWpatientsRowChanging As KWpatientsRowChangeEventHandler
        
        Public Event KWpatientsRowChanged As KWpatientsRowChangeEventHandler
        
        Public Event KWpatientsRowDeleting As KWpatientsRowChangeEventHandler
        
        Public Event KWpatientsRowDeleted As KWpatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As KWpatientsDataTable = CType(MyBase.Clone,KWpatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New KWpatientsDataTable()
        End Function
        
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
        End Sub
        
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
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnSeenByName = New Global.System.Data.DataColumn("SeenByName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeenByName)
            Me.columnPatientKey.AllowDBNull = false
            Me.columnReadcode.AllowDBNull = false
            Me.columnStartDate.AllowDBNull = false
            Me.columnIsDeducted.DefaultValue = false
            Me.columnEnabled.DefaultValue = true
            Me.columnIncluded.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New KWpatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(KWpatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.KWpatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent KWpatientsRowChanged(Me, New KWpatientsRowChangeEvent(CType(e.Row,KWpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.KWpatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent KWpatientsRowChanging(Me, New KWpatientsRowChangeEvent(CType(e.Row,KWpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.KWpatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent KWpatientsRowDeleted(Me, New KWpatientsRowChangeEvent(CType(e.Row,KWpatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.KWpatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent KWpatientsRowDeleting(Me, New KWpatientsRowChangeEvent(CType(e.Row,KWpatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class DrugMisusePatientsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnPatientKey As Global.System.Data.DataColumn
        
        Private columnCHINumber As Global.System.Data.DataColumn
        
        Private columnSurname As Global.System.Data.DataColumn
        
        Private columnForename As Global.System.Data.DataColumn
        
        Private columnDateOfBirth As Global.System.Data.DataColumn
        
        Private columnReadcode As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnIncluded As Global.System.Data.DataColumn
        
        Private columnPass As Global.System.Data.DataColumn
        
        Private columnPoints As Global.System.Data.DataColumn
        
        Private columnHepB As Global.System.Data.DataColumn
        
        Private columnManPlanAgreed As Global.System.Data.DataColumn
        
        Private columnManPlanReviews As Global.System.Data.DataColumn
        
        Private columnNodeID As Global.System.Data.DataColumn
        
        Private columnEnabled As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "DrugMisusePatients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public Event DrugMisusePatientsRowChanging As DrugMisusePatientsRowChangeEventHandler
        
        Public Event DrugMisusePatientsRowChanged As DrugMisusePatientsRowChangeEventHandler
        
        Public Event DrugMisusePatientsRowDeleting As DrugMisusePatientsRowChangeEventHandler
        
        Public Event DrugMisusePatientsRowDeleted As DrugMisusePatientsRowChangeEventHandler
        
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DrugMisusePatientsDataTable = CType(MyBase.Clone,DrugMisusePatientsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DrugMisusePatientsDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnPatientKey = MyBase.Columns("PatientKey")
            Me.columnCHINumber = MyBase.Columns("CHINumber")
            Me.columnSurname = MyBase.Columns("Surname")
            Me.columnForename = MyBase.Columns("Forename")
            Me.columnDateOfBirth = MyBase.Columns("DateOfBirth")
            Me.columnReadcode = MyBase.Columns("Readcode")
            Me.columnStartDate = MyBase.Columns("StartDate")
            Me.columnIncluded = MyBase.Columns("Included")
            Me.columnPass = MyBase.Columns("Pass")
            Me.columnPoints = MyBase.Columns("Points")
            Me.columnHepB = MyBase.Columns("HepB")
            Me.columnManPlanAgreed = MyBase.Columns("ManPlanAgreed")
            Me.columnManPlanReviews = MyBase.Columns("ManPlanReviews")
            Me.columnNodeID = MyBase.Columns("NodeID")
            Me.columnEnabled = MyBase.Columns("Enabled")
        End Sub
        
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
            Me.columnReadcode = New Global.System.Data.DataColumn("Readcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReadcode)
            Me.columnStartDate = New Global.System.Data.DataColumn("StartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartDate)
            Me.columnIncluded = New Global.System.Data.DataColumn("Included", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncluded)
            Me.columnPass = New Global.System.Data.DataColumn("Pass", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPass)
            Me.columnPoints = New Global.System.Data.DataColumn("Points", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoints)
            Me.columnHepB = New Global.System.Data.DataColumn("HepB", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHepB)
            Me.columnManPlanAgreed = New Global.System.Data.DataColumn("ManPlanAgreed", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManPlanAgreed)
            Me.columnManPlanReviews = New Global.System.Data.DataColumn("ManPlanReviews", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManPlanReviews)
            Me.columnNodeID = New Global.System.Data.DataColumn("NodeID", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNodeID)
            Me.columnEnabled = New Global.System.Data.DataColumn("Enabled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnabled)
            Me.columnIncluded.DefaultValue = true
            Me.columnEnabled.DefaultValue = true
            Me.CaseSensitive = true
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DrugMisusePatientsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DrugMisusePatientsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DrugMisusePatientsRowChangedEvent) Is Nothing) Then
                RaiseEvent DrugMisusePatientsRowChanged(Me, New DrugMisusePatientsRowChangeEvent(CType(e.Row,DrugMisusePatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DrugMisusePatientsRowChangingEvent) Is Nothing) Then
                RaiseEvent DrugMisusePatientsRowChanging(Me, New DrugMisusePatientsRowChangeEvent(CType(e.Row,DrugMisusePatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DrugMisusePatientsRowDeletedEvent) Is Nothing) Then
                RaiseEvent DrugMisusePatientsRowDeleted(Me, New DrugMisusePatientsRowChangeEvent(CType(e.Row,DrugMisusePatientsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DrugMisusePatientsRowDeletingEvent) Is Nothing) Then
                RaiseEvent DrugMisusePatientsRowDeleting(Me, New DrugMisusePatientsRowChangeEvent(CType(e.Row,DrugMisusePatientsRow), e.Action))
            End If
        End Sub
    End Class
    
    Partial Public Class AntiCoagPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAntiCoagPatients = CType(Me.Table,AntiCoagPatientsDataTable)
        End Sub
    End Class
    
    Partial Public Class ImplanonPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableImplanonPatients = CType(Me.Table,ImplanonPatientsDataTable)
        End Sub
    End Class
    
    Partial Public Class SexualHealthPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSexualHealthPatients = CType(Me.Table,SexualHealthPatientsDataTable)
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class MinorSurgeryPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class MinorInjuryPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class COPDpatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class AlcoholBIPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAlcoholBIPatients = CType(Me.Table,AlcoholBIPatientsDataTable)
        End Sub
        
        Public Property PatientKey() As String
            Get
                Return CType(Me(Me.tableAlcoholBIPatients.PatientKeyColumn),String)
            End Get
            Set
                Me(Me.tableAlcoholBIPatients.PatientKeyColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class MinorSurgeryResultsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class AlcoholUsersPatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAlcoholUsersPatients = CType(Me.Table,AlcoholUsersPatientsDataTable)
        End Sub
    End Class
    
    Partial Public Class DVT_PatientsRow
        Inherits Global.System.Data.DataRow
        
        Public Property Enabled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.EnabledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Enabled' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.EnabledColumn) = value
            End Set
        End Property
        
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.IncludedColumn) = value
            End Set
        End Property
        
        Public Property NodeID() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.NodeIDColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.NodeIDColumn) = value
            End Set
        End Property
        
        Public Property Pass() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.PassColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pass' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.PassColumn) = value
            End Set
        End Property
        
        Public Property Normal() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.NormalColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Normal' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.NormalColumn) = value
            End Set
        End Property
        
        Public Property Abnormal() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDVT_Patients.AbnormalColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Abnormal' in table 'DVT Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDVT_Patients.AbnormalColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class Chronic_Pain_PatientsRow
        Inherits Global.System.Data.DataRow
        
        Private tableChronic_Pain_Patients As Chronic_Pain_PatientsDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableChronic_Pain_Patients = CType(Me.Table,Chronic_Pain_PatientsDataTable)
        End Sub
        
        Public Property PatientKey() As String
            Get
                Return CType(Me(Me.tableChronic_Pain_Patients.PatientKeyColumn),String)
            End Get
            Set
                Me(Me.tableChronic_Pain_Patients.PatientKeyColumn) = value
            End Set
        End Property
        
        Public Property Readcode() As String
            Get
                Return CType(Me(Me.tableChronic_Pain_Patients.ReadcodeColumn),String)
            End Get
            Set
                Me(Me.tableChronic_Pain_Patients.ReadcodeColumn) = value
            End Set
        End Property
        
        Public Property StartDate() As Date
            Get
                Return CType(Me(Me.tableChronic_Pain_Patients.StartDateColumn),Date)
            End Get
            Set
                Me(Me.tableChronic_Pain_Patients.StartDateColumn) = value
            End Set
        End Property
        
        Public Property NodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChronic_Pain_Patients.NodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'Chronic_Pain_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChronic_Pain_Patients.NodeIDColumn) = value
            End Set
        End Property
        
        Public Property ReferralDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableChronic_Pain_Patients.ReferralDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ReferralDate' in table 'Chronic_Pain_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChronic_Pain_Patients.ReferralDateColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class AnticCare_PatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAnticCare_Patients = CType(Me.Table,AnticCare_PatientsDataTable)
        End Sub
        
        Public Property PatientKey() As String
            Get
                Return CType(Me(Me.tableAnticCare_Patients.PatientKeyColumn),String)
            End Get
            Set
                Me(Me.tableAnticCare_Patients.PatientKeyColumn) = value
            End Set
        End Property
        
        Public Property Readcode() As String
            Get
                Return CType(Me(Me.tableAnticCare_Patients.ReadcodeColumn),String)
            End Get
            Set
                Me(Me.tableAnticCare_Patients.ReadcodeColumn) = value
            End Set
        End Property
        
        Public Property StartDate() As Date
            Get
                Return CType(Me(Me.tableAnticCare_Patients.StartDateColumn),Date)
            End Get
            Set
                Me(Me.tableAnticCare_Patients.StartDateColumn) = value
            End Set
        End Property
        
        Public Property IsDeducted() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableAnticCare_Patients.IsDeductedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IsDeducted' in table 'AnticCare_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAnticCare_Patients.IsDeductedColumn) = value
            End Set
        End Property
        
        Public Property DeductionDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableAnticCare_Patients.DeductionDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DeductionDate' in table 'AnticCare_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAnticCare_Patients.DeductionDateColumn) = value
            End Set
        End Property
        
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableAnticCare_Patients.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'AnticCare_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAnticCare_Patients.IncludedColumn) = value
            End Set
        End Property
        
        Public Property NodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableAnticCare_Patients.NodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'AnticCare_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAnticCare_Patients.NodeIDColumn) = value
            End Set
        End Property
        
        Public Property MethodOfIdentification() As String
            Get
                Try 
                    Return CType(Me(Me.tableAnticCare_Patients.MethodOfIdentificationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MethodOfIdentification' in table 'AnticCare_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAnticCare_Patients.MethodOfIdentificationColumn) = value
            End Set
        End Property
        
        Public Function IsReviewDateNull() As Boolean
            Return Me.IsNull(Me.tableAnticCare_Patients.ReviewDateColumn)
        End Function
    End Class
    
    Partial Public Class PolyPharm_PatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePolyPharm_Patients = CType(Me.Table,PolyPharm_PatientsDataTable)
        End Sub
        
        Public Property PatientKey() As String
            Get
                Return CType(Me(Me.tablePolyPharm_Patients.PatientKeyColumn),String)
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.PatientKeyColumn) = value
            End Set
        End Property
        
        Public Property StartDate() As Date
            Get
                Return CType(Me(Me.tablePolyPharm_Patients.StartDateColumn),Date)
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.StartDateColumn) = value
            End Set
        End Property
        
        Public Property Extension() As String
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.ExtensionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Extension' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.ExtensionColumn) = value
            End Set
        End Property
        
        Public Property IsDeducted() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.IsDeductedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IsDeducted' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.IsDeductedColumn) = value
            End Set
        End Property
        
        Public Property DeductionDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.DeductionDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DeductionDate' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.DeductionDateColumn) = value
            End Set
        End Property
        
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.IncludedColumn) = value
            End Set
        End Property
        
        Public Property NodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.NodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.NodeIDColumn) = value
            End Set
        End Property
        
        Public Property PassReview() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.PassReviewColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PassReview' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.PassReviewColumn) = value
            End Set
        End Property
        
        Public Property Consent() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.ConsentColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Consent' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.ConsentColumn) = value
            End Set
        End Property
        
        Public Property DrugStatus() As String
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.DrugStatusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DrugStatus' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.DrugStatusColumn) = value
            End Set
        End Property
        
        Public Property PassConsent() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.PassConsentColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PassConsent' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.PassConsentColumn) = value
            End Set
        End Property
        
        Public Property ReviewThisYear() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.ReviewThisYearColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ReviewThisYear' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.ReviewThisYearColumn) = value
            End Set
        End Property
        
        Public Property PassAssessment() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.PassAssessmentColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PassAssessment' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.PassAssessmentColumn) = value
            End Set
        End Property
        
        Public Property Assessment() As String
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.AssessmentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Assessment' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.AssessmentColumn) = value
            End Set
        End Property
        
        Public Property AssessDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.AssessDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AssessDate' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.AssessDateColumn) = value
            End Set
        End Property
        
        Public Property StoppedDrugs() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.StoppedDrugsColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StoppedDrugs' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.StoppedDrugsColumn) = value
            End Set
        End Property
        
        Public Property ChangedDrugs() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.ChangedDrugsColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ChangedDrugs' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.ChangedDrugsColumn) = value
            End Set
        End Property
        
        Public Property CareHome() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablePolyPharm_Patients.CareHomeColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CareHome' in table 'PolyPharm_Patients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePolyPharm_Patients.CareHomeColumn) = value
            End Set
        End Property
        
        Public Function IsDeductionDateNull() As Boolean
            Return Me.IsNull(Me.tablePolyPharm_Patients.DeductionDateColumn)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class KWpatientsRow
        Inherits Global.System.Data.DataRow
        
        Private tableKWpatients As KWpatientsDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableKWpatients = CType(Me.Table,KWpatientsDataTable)
        End Sub
        
        Public Property PatientKey() As String
            Get
                Return CType(Me(Me.tableKWpatients.PatientKeyColumn),String)
            End Get
            Set
                Me(Me.tableKWpatients.PatientKeyColumn) = value
            End Set
        End Property
        
        Public Property Included() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableKWpatients.IncludedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'KWpatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableKWpatients.IncludedColumn) = value
            End Set
        End Property
        
        Public Property NodeID() As Short
            Get
                Try 
                    Return CType(Me(Me.tableKWpatients.NodeIDColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'KWpatients' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableKWpatients.NodeIDColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class DrugMisusePatientsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class AntiCoagPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As AntiCoagPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As AntiCoagPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As AntiCoagPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DepressionPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DepressionPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DepressionPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DepressionPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DiabetesPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DiabetesPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DiabetesPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DiabetesPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class ImplanonPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ImplanonPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As ImplanonPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As ImplanonPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class IUCDPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As IUCDPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As IUCDPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As IUCDPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class SexualHealthPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SexualHealthPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As SexualHealthPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As SexualHealthPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class NPTestingPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As NPTestingPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As NPTestingPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As NPTestingPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class MSPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MSPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As MSPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As MSPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class MinorSurgeryPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MinorSurgeryPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As MinorSurgeryPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As MinorSurgeryPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class MinorInjuryPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MinorInjuryPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As MinorInjuryPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As MinorInjuryPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class COPDpatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As COPDpatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As COPDpatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As COPDpatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class AlcoholBIPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As AlcoholBIPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As AlcoholBIPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As AlcoholBIPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class MinorSurgeryResultsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MinorSurgeryResultsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As MinorSurgeryResultsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As MinorSurgeryResultsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class AlcoholUsersPatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As AlcoholUsersPatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As AlcoholUsersPatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As AlcoholUsersPatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DiabetesPatientsOldRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DiabetesPatientsOldRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DiabetesPatientsOldRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DiabetesPatientsOldRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DepressionManagementRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DepressionManagementRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DepressionManagementRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DepressionManagementRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DVT_PatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DVT_PatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DVT_PatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DVT_PatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class Chronic_Pain_PatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As Chronic_Pain_PatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As Chronic_Pain_PatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As Chronic_Pain_PatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class AnticCare_PatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As AnticCare_PatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As AnticCare_PatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As AnticCare_PatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class PolyPharm_PatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As PolyPharm_PatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As PolyPharm_PatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As PolyPharm_PatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class LDpatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As LDpatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As LDpatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As LDpatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class KWpatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As KWpatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As KWpatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As KWpatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class DrugMisusePatientsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DrugMisusePatientsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As DrugMisusePatientsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As DrugMisusePatientsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
End Class
