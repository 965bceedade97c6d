' The plug-in as the stand-in host loads, shows and unloads it.
Public Class HostTests

    <Fact>
    Public Sub FirstLoadCreatesTheTableAndKeepsAnExistingOne()
        ' After a reset the plug-in's table does not exist, so this first load has to create it.
        ResetDatabase()
        HostProgram.LoadPlugins(Host)
        ' GetSQL returns the first column of the first row, which here is the table's name, or
        ' "-9999" if the table is missing.
        Assert.Equal("plugin_operators_dashboard", Host.GetSQL("SHOW TABLES LIKE 'plugin_operators_dashboard'"))
        Execute("INSERT INTO plugin_operators_dashboard (Title, ValueQuery, ViewQuery) VALUES (@p0, @p1, @p2)", "Kept", "select 1", "")
        ' A second load with a row already stored must leave the existing table and its data in
        ' place.
        HostProgram.LoadPlugins(Host)
        Assert.Equal("Kept", Host.GetSQL("SELECT Title FROM plugin_operators_dashboard"))
    End Sub

    <Fact>
    Public Sub FirstLoadLogsWhenTheTableCannotBeMade()
        ' The database does not exist, so the setup fails. The error reaches the captured output
        ' through the host's LogMessage.
        Dim log As String = Capture(Sub() HostProgram.LoadPlugins(New ControlCenter(Server & ";Database=no_such_database")))
        Assert.Contains("DoInitialSetup Error:", log)
    End Sub

    <Fact>
    Public Sub LoadRegistersEachClassAndGrantsTheTable()
        ResetDatabase()
        Dim log As String = Capture(Sub() HostProgram.LoadPlugins(Host))
        ' LoadPlugins sorts the permissions class first. The test also relies on the menu class
        ' coming before the config class.
        Assert.Equal({"Loaded Operators Dashboard Permissions v1.1",
                      "Grant SELECT,INSERT,UPDATE,DELETE on plugin_operators_dashboard",
                      "Loaded Operators Dashboard Menu v1.1",
                      "Loaded Operators Dashboard Config v1.1"},
                     log.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub ViewMenuOpensTheDashboardWithTheHost()
        ResetDatabase()
        Using s As New Session
            Assert.Equal({"Tools", "View"}, s.Window.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
            ' The plug-in adds nothing to the main menu or the Tools menu. It also offers no
            ' configuration tab, since ConfigInit must give Nothing for no page to be added.
            Assert.Empty(s.Window.Menu.MenuItems(0).MenuItems)
            Assert.Equal("Operators Dashboard", s.Window.Menu.MenuItems(1).MenuItems(0).Text)
            Assert.Empty(s.Window.Controls.OfType(Of TabControl)().Single().TabPages)
            Assert.True(s.Dashboard.Visible)
            ' The dashboard must hold the very host object the session loaded the plug-in with.
            Assert.Same(Host, s.Dashboard.mobjHost)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheHostUnloadsTheDashboard()
        ResetDatabase()
        Using s As New Session
            s.Window.Close()
            ' Closing the host window calls Decommision on each plug-in, and this test expects
            ' that to dispose the open dashboard.
            Assert.True(s.Dashboard.IsDisposed)
        End Using
    End Sub

End Class
