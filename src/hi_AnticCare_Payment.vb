''' <summary>
''' Report class bound to the embedded hi_AnticCare_Payment.rpt resource. The values it returns are fixed by the
''' report layout.
''' </summary>
Public Class hi_AnticCare_Payment
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

''' <summary>
''' Assignments are ignored, so every read returns the resource file name below.
''' </summary>
Public Overrides Property ResourceName() As String
    Get
        ' This has to match the embedded .rpt file name exactly.
        Return "hi_AnticCare_Payment.rpt"
    End Get
    Set(ByVal Value As String)
        ' Do nothing
    End Set
End Property

''' <summary>
''' This reads True regardless of what is assigned.
''' </summary>
Public Overrides Property NewGenerator() As Boolean
    Get
        Return True
    End Get
    Set(ByVal Value As Boolean)
        ' Do nothing
    End Set
End Property

''' <summary>
''' This is the manifest name of the embedded layout, formed from the Altabex root namespace and the
''' file name.
''' </summary>
Public Overrides Property FullResourceName() As String
    Get
        Return "Altabex.hi_AnticCare_Payment.rpt"
    End Get
    Set(ByVal Value As String)
        ' Do nothing
    End Set
End Property

''' <summary>
''' Each accessor in this class carries this pair, hiding it from the Properties grid and from
''' designer serialization.
''' </summary>
<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
        ' Lookup by position, index 0.
        Return Me.ReportDefinition.Sections(0)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
        ' Index 1; this relies on the layout's section order.
        Return Me.ReportDefinition.Sections(1)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
        ' Index 2.
        Return Me.ReportDefinition.Sections(2)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
        ' Index 3.
        Return Me.ReportDefinition.Sections(3)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
        ' Index 4, which needs a fifth section to exist.
        Return Me.ReportDefinition.Sections(4)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_ACPA_Payment() As CrystalDecisions.Shared.IParameterField
    Get
        ' The two payment parameters lead here: ACPA_Payment at index 0 and Review_Payment at
        ' index 1.
        Return Me.DataDefinition.ParameterFields(0)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Review_Payment() As CrystalDecisions.Shared.IParameterField
    Get
        ' Index 1. The payment fields come first, so the practice fields start at index 2 rather
        ' than 0.
        Return Me.DataDefinition.ParameterFields(1)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_PracticeName() As CrystalDecisions.Shared.IParameterField
    Get
        ' PracticeName is index 2 in this report, two places later than in the register classes
        ' because of the payment fields before it.
        Return Me.DataDefinition.ParameterFields(2)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_PracticeCode() As CrystalDecisions.Shared.IParameterField
    Get
        ' Index 3, directly after PracticeName.
        Return Me.DataDefinition.ParameterFields(3)
    End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
    Get
        ' Index 4, the fifth field. Unlike hi_AlcoholBI_Payment there is no audit-start accessor,
        ' so AuditEnd sits at 4 instead of 5.
        Return Me.DataDefinition.ParameterFields(4)
    End Get
End Property

End Class
