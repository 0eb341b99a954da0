' Wraps one Crystal Reports layout as a typed report class and adds a component that supplies new
' copies of it to the report cache. CrystalReport1 keeps its resource name fixed and exposes its
' five report sections by position. CachedCrystalReport1 answers the ICachedReport settings with
' fixed values. Each time CreateReport is called it builds a fresh CrystalReport1 and passes along
' its own Site.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Public Class CrystalReport1
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

#Region " CrystalReport Instance Methods and Constructor"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The setter discards any assigned value, so reading this property always yields the same
    ''' resource name.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport1.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing - report name is fixed
        End Set
    End Property

#End Region


#Region "Sections"

    ''' <summary>
    ''' Each section property reads ReportDefinition.Sections by zero-based position, so Section1 is
    ''' index 0 and Section5 is index 4; reading one whose index is past the layout's section count
    ''' fails. The attributes keep these properties out of the property grid and out of code saved
    ''' by the designer.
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

End Class  ' End CrystalReport1 Class

#Region " Strongly Typed Cached Report Component "

''' <summary>
''' The toolbox icon is the report.bmp resource looked up beside the ExportOptions type.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCrystalReport1
    Inherits Component
    Implements ICachedReport

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " ICachedReport implementation "

    ''' <summary>
    ''' All three cache settings ignore assignments: the report is always cacheable, never shares
    ''' database logon details, and always uses the library's default timeout. Shadows hides any
    ''' base member of the same name.
    ''' </summary>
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
    ''' Each call returns a new report object rather than a shared one; copying Site gives it the
    ''' same container as this component.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New CrystalReport1
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing for every request, so nothing in the request, such as a parameter value,
    ''' changes the cache key.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The default caching is based on the ReportSource which is the rpt filename for the 
        ' Report Designer or the ReportDocument Type for the Editor.  If you want to have more
        ' specific customization for the cache based on parameters or other object model
        ' contents, then supply a key here to use for the caching of the report. (Except: do not
        ' return null).  Example: key = request("StoreNumberParam").Text & "-" & request("RegionParam").Text
        Return key
    End Function


#End Region

End Class

#End Region
