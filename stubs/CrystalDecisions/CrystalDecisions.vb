' Stand-in for Crystal Reports. Crystal Reports cannot be had here, so this file supplies, under
' the library's own namespaces, only the types and members that TalneVel calls. It renders no
' report layout: a report keeps a copy of the data given to it with SetDataSource, the viewer
' shows that data in plain read-only grids (one tab per table when there are several), and
' printing appends a plain-text rendering to the stand-in printer file
' Path.Combine(Path.GetTempPath(), "TalneVel-printer.txt").
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Global.CrystalDecisions.Shared

    ''' <summary>
    ''' Stand-in: an empty type. TalneVel only names it (as the type for the cached reports'
    ''' ToolboxBitmap attribute).
    ''' </summary>
    Public Class ExportOptions
    End Class

    ''' <summary>
    ''' Stand-in: an empty type. TalneVel only names it, as the parameter type of
    ''' ICachedReport.GetCustomizedCacheKey.
    ''' </summary>
    Public Class RequestContext
    End Class

End Namespace

Namespace Global.CrystalDecisions.ReportSource

    ''' <summary>
    ''' Stand-in: the members that the typed Cached... report components implement. Nothing in
    ''' the stand-in calls them; there is no report cache.
    ''' </summary>
    Public Interface ICachedReport
        Property IsCacheable() As Boolean
        Property ShareDBLogonInfo() As Boolean
        Property CacheTimeOut() As TimeSpan
        Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String
    End Interface

    ''' <summary>
    ''' Stand-in: holds the timeout that the Cached... components return. The value is this
    ''' stand-in's own choice; nothing uses it.
    ''' </summary>
    Public NotInheritable Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(30)

        Private Sub New()
        End Sub
    End Class

End Namespace

Namespace Global.CrystalDecisions.CrystalReports.Engine

    ''' <summary>
    ''' Stand-in report. It has no layout: it holds a name (ResourceName) and a copy of the data
    ''' last given with SetDataSource. A component, so that a Cached... report can set its Site.
    ''' </summary>
    Public Class ReportDocument
        Inherits Component

        Private mResourceName As String
        Private mData As DataSet
        Private ReadOnly mDefinition As New Global.CrystalDecisions.CrystalReports.Engine.ReportDefinition()

        ''' <summary>Raised when SetDataSource replaces the data; a viewer showing this report listens.</summary>
        Friend Event StandInDataChanged As EventHandler

        ''' <summary>The report's name; typed reports override it with their own .rpt name.</summary>
        Public Overridable Property ResourceName() As String
            Get
                Return mResourceName
            End Get
            Set(ByVal value As String)
                mResourceName = value
            End Set
        End Property

        ''' <summary>Holds Sections, indexed by position as the typed reports do.</summary>
        Public ReadOnly Property ReportDefinition() As Global.CrystalDecisions.CrystalReports.Engine.ReportDefinition
            Get
                Return mDefinition
            End Get
        End Property

        ''' <summary>Keeps a copy of every table of the DataSet; later changes to it are not seen.</summary>
        Public Sub SetDataSource(ByVal dataSet As DataSet)
            If dataSet Is Nothing Then Throw New ArgumentNullException("dataSet")
            mData = dataSet.Copy()
            RaiseEvent StandInDataChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Keeps a copy of the table, as the one table of the report's data.</summary>
        Public Sub SetDataSource(ByVal dataTable As DataTable)
            If dataTable Is Nothing Then Throw New ArgumentNullException("dataTable")
            Dim ds As New DataSet()
            ds.Tables.Add(dataTable.Copy())
            mData = ds
            RaiseEvent StandInDataChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Sends the report to the stand-in printer: nCopies renderings (at least one) are appended
        ''' to the printer file. There are no pages, so collated, startPageN and endPageN are ignored.
        ''' </summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            StandInPrinter.Print(Me, nCopies)
        End Sub

        ''' <summary>The data last given with SetDataSource, or Nothing.</summary>
        Friend ReadOnly Property StandInData() As DataSet
            Get
                Return mData
            End Get
        End Property

        ''' <summary>ResourceName, or the type name when ResourceName is empty.</summary>
        Friend ReadOnly Property StandInTitle() As String
            Get
                Dim name As String = Me.ResourceName
                If String.IsNullOrEmpty(name) Then name = Me.GetType().Name
                Return name
            End Get
        End Property
    End Class

    ''' <summary>Stand-in base of the typed reports; adds nothing to ReportDocument.</summary>
    Public Class ReportClass
        Inherits ReportDocument
    End Class

    ''' <summary>Stand-in: the report's definition, holding only Sections.</summary>
    Public Class ReportDefinition
        Private ReadOnly mSections As New Global.CrystalDecisions.CrystalReports.Engine.Sections()

        Friend Sub New()
        End Sub

        Public ReadOnly Property Sections() As Global.CrystalDecisions.CrystalReports.Engine.Sections
            Get
                Return mSections
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Stand-in: sections by position. With no layout there are no real sections, so asking for
    ''' position N gives a placeholder Section, made on first use and the same one afterwards.
    ''' </summary>
    Public Class Sections
        Private ReadOnly mItems As New List(Of Global.CrystalDecisions.CrystalReports.Engine.Section)()

        Friend Sub New()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Global.CrystalDecisions.CrystalReports.Engine.Section
            Get
                If index < 0 Then Throw New ArgumentOutOfRangeException("index")
                While mItems.Count <= index
                    mItems.Add(New Global.CrystalDecisions.CrystalReports.Engine.Section())
                End While
                Return mItems(index)
            End Get
        End Property
    End Class

    ''' <summary>Stand-in: a placeholder section with no members.</summary>
    Public Class Section
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' The stand-in printer, the one routine that both ReportDocument.PrintToPrinter and
    ''' CrystalReportViewer.PrintReport use. It appends, per copy, the report's name, the date and
    ''' time, then each table's column names and rows, tab-separated, to the printer file.
    ''' </summary>
    Friend NotInheritable Class StandInPrinter
        Private Shared ReadOnly Gate As New Object()

        Private Sub New()
        End Sub

        ''' <summary>Path.Combine(Path.GetTempPath(), "TalneVel-printer.txt").</summary>
        Friend Shared ReadOnly Property FilePath() As String
            Get
                Return Path.Combine(Path.GetTempPath(), "TalneVel-printer.txt")
            End Get
        End Property

        Friend Shared Sub Print(ByVal report As ReportDocument, ByVal copies As Integer)
            If report Is Nothing Then Throw New ArgumentNullException("report")
            Dim text As String = Render(report)
            SyncLock Gate
                For i As Integer = 1 To Math.Max(1, copies)
                    File.AppendAllText(FilePath, text, New UTF8Encoding(False))
                Next
            End SyncLock
        End Sub

        Friend Shared Function Render(ByVal report As ReportDocument) As String
            Dim sb As New StringBuilder()
            Dim nl As String = Environment.NewLine
            sb.Append("Report: ").Append(report.StandInTitle).Append(nl)
            sb.Append("Printed: ").Append(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).Append(nl)
            Dim data As DataSet = report.StandInData
            If data Is Nothing OrElse data.Tables.Count = 0 Then
                sb.Append("(no data was given to this report)").Append(nl)
            Else
                For Each table As DataTable In data.Tables
                    sb.Append(nl).Append("Table: ").Append(table.TableName).Append(nl)
                    Dim cells As New List(Of String)()
                    For Each column As DataColumn In table.Columns
                        cells.Add(Clean(column.ColumnName))
                    Next
                    sb.Append(String.Join(vbTab, cells.ToArray())).Append(nl)
                    For Each row As DataRow In table.Rows
                        If row.RowState = DataRowState.Deleted Then Continue For
                        cells.Clear()
                        For Each value As Object In row.ItemArray
                            cells.Add(Clean(value))
                        Next
                        sb.Append(String.Join(vbTab, cells.ToArray())).Append(nl)
                    Next
                Next
            End If
            sb.Append(nl)
            Return sb.ToString()
        End Function

        ''' <summary>A value as text, with tabs and line breaks turned to spaces; DBNull is empty.</summary>
        Private Shared Function Clean(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Dim s As String = Convert.ToString(value, CultureInfo.CurrentCulture)
            Return s.Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")
        End Function
    End Class

End Namespace

Namespace Global.CrystalDecisions.Windows.Forms

    ''' <summary>
    ''' Stand-in viewer. When ReportSource is a ReportDocument it shows the report's name and the
    ''' data given to it with SetDataSource: one read-only grid, or a tab per table when there are
    ''' several. The Display... and Show... properties and ActiveViewIndex are only kept; they
    ''' change nothing. PrintReport sends the shown report to the stand-in printer.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits Global.System.Windows.Forms.UserControl

        Private mReportSource As Object
        Private mReport As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument
        Private ReadOnly mHeader As Global.System.Windows.Forms.Label
        Private mBody As Global.System.Windows.Forms.Control

        Public Sub New()
            MyBase.New()
            mHeader = New Global.System.Windows.Forms.Label()
            mHeader.AutoSize = False
            mHeader.Height = 20
            mHeader.Dock = Global.System.Windows.Forms.DockStyle.Top
            mHeader.TextAlign = ContentAlignment.MiddleLeft
            mHeader.Visible = False
            Me.Controls.Add(mHeader)
        End Sub

        ''' <summary>
        ''' The report shown. A ReportDocument shows its data; Nothing or anything else shows nothing.
        ''' </summary>
        Public Property ReportSource() As Object
            Get
                Return mReportSource
            End Get
            Set(ByVal value As Object)
                If mReport IsNot Nothing Then RemoveHandler mReport.StandInDataChanged, AddressOf OnReportDataChanged
                mReportSource = value
                mReport = TryCast(value, Global.CrystalDecisions.CrystalReports.Engine.ReportDocument)
                If mReport IsNot Nothing Then AddHandler mReport.StandInDataChanged, AddressOf OnReportDataChanged
                ShowReport()
            End Set
        End Property

        ''' <summary>Appends one rendering of the shown report to the stand-in printer file; does nothing with no report.</summary>
        Public Sub PrintReport()
            If mReport Is Nothing Then Return
            Global.CrystalDecisions.CrystalReports.Engine.StandInPrinter.Print(mReport, 1)
        End Sub

        Public Property ActiveViewIndex() As Integer = -1
        Public Property DisplayBackgroundEdge() As Boolean = True
        Public Property DisplayGroupTree() As Boolean = True
        Public Property DisplayToolbar() As Boolean = True
        Public Property ShowCloseButton() As Boolean = True
        Public Property ShowExportButton() As Boolean = True
        Public Property ShowGotoPageButton() As Boolean = True
        Public Property ShowGroupTreeButton() As Boolean = True
        Public Property ShowPageNavigateButtons() As Boolean = True
        Public Property ShowPrintButton() As Boolean = True
        Public Property ShowRefreshButton() As Boolean = True
        Public Property ShowTextSearchButton() As Boolean = True
        Public Property ShowZoomButton() As Boolean = True

        Private Sub OnReportDataChanged(ByVal sender As Object, ByVal e As EventArgs)
            ShowReport()
        End Sub

        ''' <summary>Replaces the body with the shown report's data (or a note that it has none).</summary>
        Private Sub ShowReport()
            Me.SuspendLayout()
            If mBody IsNot Nothing Then
                Me.Controls.Remove(mBody)
                mBody.Dispose()
                mBody = Nothing
            End If
            mHeader.Visible = mReport IsNot Nothing
            If mReport IsNot Nothing Then
                mHeader.Text = mReport.StandInTitle
                Dim data As DataSet = mReport.StandInData
                If data Is Nothing OrElse data.Tables.Count = 0 Then
                    Dim note As New Global.System.Windows.Forms.Label()
                    note.Text = "No data was given to this report."
                    note.TextAlign = ContentAlignment.MiddleCenter
                    mBody = note
                ElseIf data.Tables.Count = 1 Then
                    mBody = MakeGrid(data.Tables(0))
                Else
                    Dim tabs As New Global.System.Windows.Forms.TabControl()
                    For Each table As DataTable In data.Tables
                        Dim page As New Global.System.Windows.Forms.TabPage(table.TableName)
                        Dim grid As Global.System.Windows.Forms.DataGridView = MakeGrid(table)
                        grid.Dock = Global.System.Windows.Forms.DockStyle.Fill
                        page.Controls.Add(grid)
                        tabs.TabPages.Add(page)
                    Next
                    mBody = tabs
                End If
                mBody.Dock = Global.System.Windows.Forms.DockStyle.Fill
                Me.Controls.Add(mBody)
                mBody.BringToFront()
            End If
            Me.ResumeLayout()
        End Sub

        Private Shared Function MakeGrid(ByVal table As DataTable) As Global.System.Windows.Forms.DataGridView
            Dim grid As New Global.System.Windows.Forms.DataGridView()
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.AutoGenerateColumns = True
            grid.DataSource = table
            Return grid
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mReport IsNot Nothing Then
                RemoveHandler mReport.StandInDataChanged, AddressOf OnReportDataChanged
                mReport = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
