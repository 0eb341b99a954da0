' Typed report rptEmployeePenaltyCost.rpt, in the pattern of CrystalReport1.vb. Under the Crystal
' Reports stand-in (CrystalDecisions.vb) it has no layout: it names its .rpt and shows or prints
' the data given to it. Used by Reports.vb (subGenWeeklyPPReport): given the penalty rows with
' SetDataSource, shown, and printed with PrintToPrinter.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' A typed wrapper for the embedded report rptEmployeePenaltyCost.rpt.
''' </summary>
Public Class rptEmployeePenaltyCost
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
            Return "rptEmployeePenaltyCost.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing - report name is fixed
        End Set
    End Property

#End Region

End Class
