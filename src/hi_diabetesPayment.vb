'''<summary>
'''The report document for hi_diabetesPayment.rpt.
'''</summary>
Public Class hi_diabetesPayment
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
            Return "hi_diabetesPayment.rpt"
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
            ' Namespace-qualified resource name. The Altabex prefix and the file name must stay
            ' in step with the namespace and the .rpt file, or the layout will not be found.
            Return "Altabex.hi_diabetesPayment.rpt"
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
            ' Sections are fetched by position, 0 to 6. The accessor names match
            ' hi_Diabetes_Reviews, but this layout is a separate file, so changing one report's
            ' section order does not change the other.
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
    '''Gets the GroupHeaderSection1 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The group header is index 2 and GroupFooterSection1 is index 4. Section3 is index 3,
            ' between them.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section3 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    '''<summary>
    '''Gets the GroupFooterSection1 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section4 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Section5 section.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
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
            ' The parameter order differs from hi_Diabetes_Reviews. Here PracticeName is index 0
            ' and PracticeCode index 1, while the reviews report has PracticeCode at 1 and
            ' PracticeName at 2. Code that fills several reports must not reuse indexes across
            ' them.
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
    '''Gets the Parameter_AuditEnd parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
        Get
            ' AuditEnd is index 2 here but index 3 in hi_Diabetes_Reviews and index 6 in
            ' hi_diabetesPayment_old.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_NotOnInsulin parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NotOnInsulin() As CrystalDecisions.Shared.IParameterField
        Get
            ' Indexes 3 to 8 run NotOnInsulin, Lower, OnInsulinPP, Higher, OnInsulinSC,
            ' OnInsulinSCLower. Related names are interleaved, not adjacent, so values must be
            ' assigned by accessor, never by a loop over a range of indexes.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_Lower parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Lower() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_OnInsulinPP parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_OnInsulinPP() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_Higher parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Higher() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_OnInsulinSC parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_OnInsulinSC() As CrystalDecisions.Shared.IParameterField
        Get
            ' OnInsulinSC is index 7 and OnInsulinSCLower index 8. A new parameter inserted
            ' earlier in the .rpt would move both.
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_OnInsulinSCLower parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_OnInsulinSCLower() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
#End Region
    
End Class
