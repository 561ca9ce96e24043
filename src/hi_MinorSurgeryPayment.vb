' Typed wrapper around the embedded hi_MinorSurgeryPayment.rpt layout, created by
' Cachedhi_MinorSurgeryPayment.CreateReport. ReportClass locates the layout through the fixed
' resource names. The read-only properties index straight into the loaded definition: seven
' sections, including one group header and one group footer, and four parameter fields. Every
' lookup is positional, so adding, removing or reordering sections or parameters in the .rpt
' shifts what each property returns.
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Public Class hi_MinorSurgeryPayment
    Inherits ReportClass

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The setters below ignore their value, which keeps the resource names and the generator flag
    ''' constant.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "hi_MinorSurgeryPayment.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Qualified name of the same embedded resource; it must match the name the .rpt carries inside
    ''' the assembly for the layout to load.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "Altabex.hi_MinorSurgeryPayment.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' These properties are hidden from the property grid and from designer code serialization.
    ''' They read ReportDefinition again on each call rather than holding a Section.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    ''' <summary>
    ''' The group header takes index 2, so Section3 here is Sections(3), whereas in hi_MSpayment
    ''' Section3 is Sections(2). From this point on, the numbered names no longer line up with their
    ''' indices.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    ''' <summary>
    ''' The group footer sits between Section3 and Section4 at index 4, which pushes Section4 and
    ''' Section5 to indices 5 and 6.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 6 is the highest one used, so a layout with fewer than seven sections makes
            ' this getter fail when read.
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    ''' <summary>
    ''' PracticeCode is parameter 0 and PracticeName is parameter 1, the reverse of hi_MSpayment. An
    ''' index reused from that report would therefore set the other field.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_PracticeCode() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property


    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_PracticeName() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    ''' <summary>
    ''' AuditStart at index 2 and AuditEnd at index 3 give this report a start and end pair.
    ''' hi_MSpayment instead has Payment at 2 and only AuditEnd at 3.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_AuditStart() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_AuditEnd() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property


End Class
