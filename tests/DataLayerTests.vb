''' <summary>The program's own database calls on a fresh database made from schema.sql.</summary>
Public Class DataLayerTests
    Inherits FormTest

    <Fact>
    Public Sub AFreshDatabaseHoldsTheSeedRows()
        Dim connection As Object = OpenConnection()
        Assert.Equal("My Workplace", REUtils.fnWorkplaceName(connection))
        Assert.Equal(7, DBUtils.SCountOleConn(connection, "tblWeekStartDay"))
        Assert.Equal(3, DBUtils.SCountOleConn(connection, "tblReports"))
    End Sub

    <Fact>
    Public Sub EmployeeAgeRunsJetsDateFunctionsAndDivision()
        Query("INSERT INTO tblEmployee (EmployeeID, Name, DateofBirth, AnniversaryDate) VALUES (5, 'Ann', '" & Today.AddDays(-(20 * 365 + 10)).ToString("yyyy-MM-dd") & " 00:00:00', '2020-01-01 00:00:00')")
        Assert.Equal(20, REUtils.fnGetEmployeeAge(5, OpenConnection()))
        Assert.Equal(99, REUtils.fnGetEmployeeAge(6, OpenConnection()))
    End Sub

    <Fact>
    Public Sub APublicHolidayIsFoundByItsDateLiteral()
        Query("INSERT INTO tblPublicHoliday (PublicHolidayDate, PublicHolidayName) VALUES ('2026-12-25 00:00:00', 'Christmas Day')")
        Assert.True(REUtils.fnIsPublic(#12/25/2026#, OpenConnection()))
        Assert.False(REUtils.fnIsPublic(#12/26/2026#, OpenConnection()))
    End Sub
End Class
