'''<summary>
'''The report document for hi_Diabetes_Reviews.rpt.
'''</summary>
Public Class hi_Diabetes_Reviews
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
#Region "Report Class Code"
#End Region
    
#Region "Constructor"
    
    ''' <summary>
    ''' Builds an empty report document. The layout comes from the embedded resource named by
    ''' ResourceName and FullResourceName, not from code in this class.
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
            ' Must match the .rpt file name exactly. The setter discards any value, so the name
            ' cannot be changed at run time.
            Return "hi_Diabetes_Reviews.rpt"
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
            ' Namespace-qualified resource name. The Altabex prefix and the file name must change
            ' together with the namespace and the .rpt file, or the layout will not be found.
            Return "Altabex.hi_Diabetes_Reviews.rpt"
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
            ' Sections are fetched by position, so indexes 0 to 6 depend on the section order in
            ' the .rpt file. Adding, removing or reordering a section in the layout shifts every
            ' accessor below without any compile error.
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
            ' The group header is index 2 and GroupFooterSection1 is index 4, so Section3 at index
            ' 3 sits between them. The Section names do not match their indexes.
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
    '''Gets the Parameter_MonthStart parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_MonthStart() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter fields are positional too. The order is MonthStart, PracticeCode,
            ' PracticeName, AuditEnd, SixMonthStart, AnnualStart (0 to 5). It follows the .rpt,
            ' not date order, so callers setting the period starts through these accessors stay
            ' correct only while that order holds.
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
            ' PracticeCode is index 1 and PracticeName index 2 here. The payment reports hold
            ' these two in the opposite order.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_PracticeName parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_PracticeName() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_AuditEnd parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
        Get
            ' AuditEnd sits at index 3, between the practice fields and SixMonthStart. The date
            ' parameters are not contiguous.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_SixMonthStart parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_SixMonthStart() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    '''<summary>
    '''Gets the Parameter_AnnualStart parameter field.
    '''</summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_AnnualStart() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
#End Region
    
End Class
