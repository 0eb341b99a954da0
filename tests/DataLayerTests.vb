''' <summary>The program's own database calls on a fresh database made from schema.sql.</summary>
Public Class DataLayerTests
    Inherits FormTest

    ''' <summary>
    ''' A fresh database built from schema.sql already holds one workplace named "My Workplace",
    ''' seven week-start days and three reports. SCountOleConn counts the rows of the table it is
    ''' given.
    ''' </summary>
    <Fact>
    Public Sub AFreshDatabaseHoldsTheSeedRows()
        Dim connection As Object = OpenConnection()
        Assert.Equal("My Workplace", REUtils.fnWorkplaceName(connection))
        Assert.Equal(7, DBUtils.SCountOleConn(connection, "tblWeekStartDay"))
        Assert.Equal(3, DBUtils.SCountOleConn(connection, "tblReports"))
    End Sub

    <Fact>
    Public Sub EmployeeAgeRunsJetsDateFunctionsAndDivision()
        ' The birth date is 20*365+10 = 7310 days back. Twenty years span at most 7305 days, even
        ' with five leap days, and twenty-one span at least 7670, so the age is 20 on any run
        ' date.
        Query("INSERT INTO tblEmployee (EmployeeID, Name, DateofBirth, AnniversaryDate) VALUES (5, 'Ann', '" & Today.AddDays(-(20 * 365 + 10)).ToString("yyyy-MM-dd") & " 00:00:00', '2020-01-01 00:00:00')")
        Assert.Equal(20, REUtils.fnGetEmployeeAge(5, OpenConnection()))
        ' Employee 6 does not exist, and the age function reports 99 for it.
        Assert.Equal(99, REUtils.fnGetEmployeeAge(6, OpenConnection()))
    End Sub

    <Fact>
    Public Sub APublicHolidayIsFoundByItsDateLiteral()
        Query("INSERT INTO tblPublicHoliday (PublicHolidayDate, PublicHolidayName) VALUES ('2026-12-25 00:00:00', 'Christmas Day')")
        ' The holiday is matched by its date alone, so the following day is not a public holiday.
        Assert.True(REUtils.fnIsPublic(#12/25/2026#, OpenConnection()))
        Assert.False(REUtils.fnIsPublic(#12/26/2026#, OpenConnection()))
    End Sub

    <Fact>
    Public Sub AFailedStatementReportsItsFailure()
        ' RunOLESQL gives 0 when the statement runs and 9 when it fails, here because the table is
        ' unknown.
        Assert.Equal(0, DBUtils.RunOLESQL(OpenConnection(), "UPDATE tblWorkplace SET Name = 'Shop'"))
        Assert.Equal(9, DBUtils.RunOLESQL(OpenConnection(), "UPDATE tblNoSuchTable SET Name = 'Shop'"))
    End Sub

    <Fact>
    Public Sub AnInsertTakesAComboOnTheFormADecimalOnATabPageAndTheAmount()
        Dim form As New Form
        Dim tabs As New TabControl, page As New TabPage
        tabs.Controls.Add(page)
        page.Controls.Add(New TextBox With {.Tag = "Rate;Rate;decimal", .Text = "1.5"})
        form.Controls.Add(tabs)
        form.Controls.Add(New ComboBox With {.Tag = "State;State;text", .Text = "VIC"})
        form.Controls.Add(New TextBox With {.Tag = "Pay;Pay;money", .Text = "12.5"})
        ' Each column name is the first part of a control's Tag, and the last part sets the value
        ' format: text is quoted, a decimal goes in as typed, and money gets two places (12.5
        ' becomes 12.50). The box inside the tab page comes first because the tab control was
        ' added to the form first.
        Assert.Equal("INSERT INTO tblT([Rate],[State],[Pay]) SELECT 1.5, 'VIC', 12.50 ", Utils.FormatInsertStmt("tblT", form))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub NestedControlsAreBoundToTheAskedTable()
        Dim ds As New DataSet
        For Each name As String In {"Table", "Table1"}
            ' Both tables have a Flag row, but only Table1's is True, since name = "Table1" is a
            ' Boolean.
            ds.Tables.Add(name).Columns.Add("Flag", GetType(Boolean))
            ds.Tables(name).Rows.Add(name = "Table1")
        Next
        Dim form As Form = Open(New Form), group As New GroupBox, box As New SRCheckbox With {.FieldName = "Flag"}
        group.Controls.Add(box)
        form.Controls.Add(group)
        ' Index 1 asks for Table1, and the box inside the GroupBox must still be bound to it, so
        ' it ends up checked.
        Utils.BindControls(form, ds, 1)
        Assert.True(box.Checked)
    End Sub

    <Fact>
    Public Sub AYearMonthGivesTheFirstAndLastDayOfThatMonth()
        ' "S" gives the first day of the month and "E" the last. February 2026 is not a leap
        ' month, so it ends on the 28th.
        Assert.Equal("01-Dec-2026", Utils.fnYearMonthToDate("202612", "S"))
        Assert.Equal("28-Feb-2026", Utils.fnYearMonthToDate("202602", "E"))
    End Sub
End Class
