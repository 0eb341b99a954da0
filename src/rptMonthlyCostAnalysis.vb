' Typed report rptMonthlyCostAnalysis.rpt, in the pattern of CrystalReport1.vb. Under the Crystal
' Reports stand-in (CrystalDecisions.vb) it has no layout: it names its .rpt and shows or prints
' the data given to it. Used by Reports.vb (subGenMonthlyReport): shown in the viewer and printed
' through it.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' A typed wrapper for the embedded report rptMonthlyCostAnalysis.rpt.
''' </summary>
Public Class rptMonthlyCostAnalysis
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

#Region " CrystalReport Instance Methods and Constructor"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The name is fixed and the setter ignores any value.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptMonthlyCostAnalysis.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing - report name is fixed
        End Set
    End Property

#End Region

#Region "Sections"

    ''' <summary>
    ''' Section1 to Section5 read ReportDefinition.Sections at indexes 0 to 4.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

#End Region

End Class  ' End rptMonthlyCostAnalysis Class

#Region " Strongly Typed Cached Report Component "

''' <summary>
''' A component form of rptMonthlyCostAnalysis for report caching. Every property setter here ignores
''' its value, so the getters always return the same answers.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptMonthlyCostAnalysis
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Shadows Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Shadows Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Shadows Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Each call builds a new report and gives it this component's Site.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New rptMonthlyCostAnalysis
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing, so no customised key is supplied for this report.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

End Class

#End Region
