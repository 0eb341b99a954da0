''' <summary>
''' Tests the start-up paths: each main menu button opens one child of its kind, About shows the
''' name and version, activation refuses a bad code and orders with the serial, the help item opens
''' its address, and the main window's keys act on the active child. Handlers run by name through
''' Raise, message boxes are answered and recorded by the base class timer, and opened addresses
''' come back through Opened.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub EachMainMenuButtonOpensItsForm()
        Query("UPDATE tblWorkplace SET RosterCommencementDate = '2026-03-02 00:00:00'")
        Dim menu As frmMainMenu = Open(New frmMainMenu)
        Raise(menu, "btnSetup_Click")
        Raise(menu, "btnEmployees_Click")
        Raise(menu, "btnRoster_Click")
        Raise(menu, "btnReports_Click")
        ' Exactly one of each type shows that every button opened its own form once and no button
        ' opened another's form as well.
        Assert.Equal(1, MainWindow.MdiChildren.OfType(Of Admin).Count())
        Assert.Equal(1, MainWindow.MdiChildren.OfType(Of Search).Count())
        Assert.Equal(1, MainWindow.MdiChildren.OfType(Of Roster).Count())
        Assert.Equal(1, MainWindow.MdiChildren.OfType(Of Reports).Count())
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        Dim main As New Parent
        Raise(main, "MenuAbout_Click")
        ' Single fails if the click opened no About child or more than one.
        Dim about As TalneVelAbout = main.MdiChildren.OfType(Of TalneVelAbout).Single()
        Assert.Equal("TalneVel", about.lblName.Text)
        Assert.Equal("Version 1.0.0", about.lblVersion.Text)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub AWrongActivationCodeIsRefused()
        Dim activation As SerialNumber = Open(New SerialNumber)
        activation.txtActivation.Text = "123ABC"
        Raise(activation, "btnActivate_Click")
        ' Messages holds each message box's text, so this also proves the refusal was the only box
        ' shown.
        Assert.Equal({"The code you have entered is invalid."}, Messages)
        Assert.False(activation.IsDisposed)
    End Sub

    <Fact>
    Public Sub OrderNowOpensThePurchaseAddressWithTheSerial()
        Dim activation As SerialNumber = Open(New SerialNumber)
        ' A non-empty serial keeps the expected address from ending in a bare "serial=".
        Assert.NotEqual("", activation.txtSerial.Text)
        Assert.Equal({"http://localhost/talnevel/order?serial=" & activation.txtSerial.Text}, Opened(Sub() Raise(activation, "btnOrderNow_Click")))
        Assert.False(activation.IsDisposed)
    End Sub

    <Fact>
    Public Sub HelpInstallingOpensTheHelpAddress()
        Dim main As New Parent
        Assert.Equal({"http://www.rosterhelp.example/copy.asp?sect=help&page=help-install-talnevel"}, Opened(Sub() Raise(main, "MenuInstallHelp_Click")))
        Assert.False(main.IsDisposed)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub KeysToggleAndCloseTheActiveChild()
        Dim main As New Parent With {.WindowState = FormWindowState.Normal}
        main.Show()
        Dim first As New Form With {.MdiParent = main}
        first.Show()
        Dim second As New Form With {.MdiParent = main, .ControlBox = False}
        second.Show()
        second.Activate()

        ' The second form is the active child after the Activate call above, so F6 acts on it.
        main.HandleKeyPress(New KeyEventArgs(Keys.F6))
        Assert.Equal(FormWindowState.Maximized, second.WindowState)
        main.HandleKeyPress(New KeyEventArgs(Keys.F6))
        Assert.Equal(FormWindowState.Normal, second.WindowState)

        ' With ControlBox False, neither Ctrl+W nor F12 closes the second form, but Escape does;
        ' F12 then closes the first form, which keeps its control box.
        main.HandleKeyPress(New KeyEventArgs(Keys.Control Or Keys.W))
        main.HandleKeyPress(New KeyEventArgs(Keys.F12))
        Assert.False(second.IsDisposed)
        main.HandleKeyPress(New KeyEventArgs(Keys.Escape))
        Assert.True(second.IsDisposed)

        first.Activate()
        main.HandleKeyPress(New KeyEventArgs(Keys.F12))
        Assert.True(first.IsDisposed)
        main.Dispose()
    End Sub
End Class
