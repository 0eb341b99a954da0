' Typed report rptWeeklyRoster.rpt, in the pattern of CrystalReport1.vb. Under the Crystal Reports
' stand-in (CrystalDecisions.vb) it has no layout: it names its .rpt and shows or prints the data
' given to it. Used by Rosters.vb (btnPrintRoster_Click): given the week's roster rows with
' SetDataSource, then printed through the viewer.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' A typed wrapper for the embedded report rptWeeklyRoster.rpt.
''' </summary>
Public Class rptWeeklyRoster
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
            Return "rptWeeklyRoster.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing - report name is fixed
        End Set
    End Property

#End Region

End Class
