'''<summary>
'''The report document for hi_diabetesPayment_old.rpt.
'''</summary>
Public Class hi_diabetesPayment_old
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
#Region "Report Class Code"
#End Region
    
#Region "Constructor"
    
    ''' <summary>
    ''' Builds an empty report document. The layout comes from the embedded resource named below.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
#End Region
    
#Region "Report Resource"
    '''<summary>
    '''Gets or sets the name of the embedded report resource.
    '''</summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must match the .rpt file name exactly. The setter discards any value.
            Return "hi_diabetesPayment_old.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    '''<summary>
    '''Called when a report is being loaded.
    '''</summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always true. Assignments are ignored by the setter.
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    '''<summary>
    '''Gets or sets the fully qualified name of the embedded report resource.
    '''</summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Namespace-qualified resource name. It must stay in step with the Altabex namespace
            ' and the .rpt file name.
            Return "Altabex.hi_diabetesPayment_old.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
#End Region
    
#Region "SectionReportObjects"
    '''<summary>
    '''Gets the Section1 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' This layout has only five sections, 0 to 4, and no group header or footer accessors.
            ' Section3 is index 2 here but index 3 in hi_diabetesPayment, so code working on
            ' sections by name cannot be shared between the two payment reports.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section2 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section3 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section4 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section4 is index 3 and Section5 index 4, both one lower than in the seven-section
            ' reports.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section5 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
#End Region
    
#Region "Parameter Fields"
    '''<summary>
    '''Gets the Parameter_PracticeName parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PracticeName() As CrystalDecisions.Shared.IParameterField
        Get
            ' Seven parameters, 0 to 6. PracticeName and PracticeCode keep the same two leading
            ' positions as in hi_diabetesPayment.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PracticeCode parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PracticeCode() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PaymentScrL parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PaymentScrL() As CrystalDecisions.Shared.IParameterField
        Get
            ' Indexes 2 to 5 run PaymentScrL, PaymentScrH, PaymentManL, PaymentManH. This set
            ' shares no names with the threshold parameters of hi_diabetesPayment, so values
            ' prepared for one report cannot be passed to the other.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PaymentScrH parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PaymentScrH() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PaymentManL parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PaymentManL() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PaymentManH parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PaymentManH() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_AuditEnd parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
        Get
            ' AuditEnd comes last here at index 6, not at index 2 as in hi_diabetesPayment.
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
#End Region
    
End Class
