' The dashboard opened from the stand-in host's View menu.
Public Class DashboardTests

    Private Const ComputerList As String = "select ComputerID as `Computer ID`, Name from computers order by ComputerID"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly made database
    ''' holding exactly these three computers, numbered 1 to 3 in name order.
    ''' </summary>
    Public Sub New()
        ResetDatabase()
        Execute("INSERT INTO computers VALUES (1, 'ALPHA', 'Windows 10', NOW()), (2, 'BETA', 'Windows 11', NOW()), (3, 'GAMMA', 'Windows 11', NOW())")
    End Sub

    ' Clicks over the tile's number until a click lands on its link, which Mono lays out apart from
    ' where the number would be painted.
    Private Sub ClickTile(ByVal s As Session, ByVal index As Integer)
        ' Each tile in the flow panel keeps its title as child 0 and its count link as child 1,
        ' the same layout Tiles() reads.
        Dim number As LinkLabel = CType(s.Find("flow"), Control).Controls(index).Controls(1)
        Dim clicked As Boolean
        ' The flag ends the scan after the first point that raises LinkClicked, so a tile is never
        ' opened twice.
        AddHandler number.LinkClicked, Sub() clicked = True
        ' Tries a 10-pixel grid over the label: a 30 by 20 label gets x 0, 10, 20, 30 on rows 0,
        ' 10, 20, at most 12 points. If none hits the link, the method returns quietly and the
        ' test's later asserts fail.
        For y As Integer = 0 To number.Height Step 10
            For x As Integer = 0 To number.Width Step 10
                If clicked Then Exit Sub
                Dim point As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
                ' Calls the protected mouse handlers by reflection, so no real pointer or focus is
                ' needed.
                Internal(number, "OnMouseDown", point)
                Internal(number, "OnMouseUp", point)
            Next
        Next
    End Sub

    Private Function Rows(ByVal grid As DataGridView, ByVal column As String) As String()
        ' Skips the blank placeholder row the grid adds for new entries. A cell holding Nothing
        ' would throw on ToString.
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(column).Value.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub TilesShowEachEnabledRowWithItsCountAndColour()
        ' The tile count of 3 comes from the constructor's rows. The test expects no tile for the
        ' disabled row or for the row whose value query fails. Of the two rows titled "Two", it
        ' expects only one tile, showing the later row's 4.
        Using s As New Session({"All", "select count(*) from computers", "", "#80C0FF", 1},
                               {"Off", "select 7", "", "#00C000", 0},
                               {"Broken", "select nothing from nowhere", "", "#C00000", 1},
                               {"Two", "select 2", "", "#FF8000", 1},
                               {"Two", "select 4", "", "#FF8000", 1})
            Assert.Equal({"All 3 #80C0FF", "Two 4 #FF8000"}, s.Tiles())
        End Using
    End Sub

    <Fact>
    Public Sub TileClickListsItsRows()
        Using s As New Session({"All", "select count(*) from computers", ComputerList, "#80C0FF", 1})
            ClickTile(s, 0)
            ' A tile click must switch to the results tab and fill its grid with the view query's
            ' rows, in the query's order.
            Assert.Equal("tabResults", s.Find("TabControl1").SelectedTab.Name)
            Assert.Equal({"ALPHA", "BETA", "GAMMA"}, Rows(s.Find("dvGridResults"), "Name"))
        End Using
    End Sub

    <Fact>
    Public Sub TileWhoseListFailsShowsTheSearchError()
        Using s As New Session({"Bad list", "select 1", "select nothing from nowhere", "#80C0FF", 1})
            ' The view query fails, so the click must raise exactly this one message box, which is
            ' closed with OK.
            Assert.Equal({"There was an error loading that search."}, s.Answering({"OK"}, Sub() ClickTile(s, 0)))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTickShowsTheNewCount()
        Using s As New Session({"All", "select count(*) from computers", "", "#80C0FF", 1})
            Execute("INSERT INTO computers VALUES (4, 'DELTA', 'Windows 11', NOW())")
            ' Invokes the refresh timer's Tick handler directly, so the new fourth computer is
            ' counted without waiting for the timer's interval.
            Internal(Internal(s.Dashboard, "tmrRefresh"), "OnTick", EventArgs.Empty)
            Assert.Equal({"All 4 #80C0FF"}, s.Tiles())
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureTabListsEveryRow()
        Using s As New Session({"On", "select 1", "", "#80C0FF", 1}, {"Off", "select 2", "", "#FF8000", 0})
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim grid As DataGridView = s.Find("dvConfigure")
            ' The configure grid lists disabled rows as well as enabled ones, in insertion order.
            Assert.Equal({"On", "Off"}, Rows(grid, "Title"))
            Assert.Equal({"1", "0"}, Rows(grid, "Enabled"))
        End Using
    End Sub

    <Fact>
    Public Sub SaveRefreshShowsTheNewSettings()
        Using s As New Session({"Old", "select 1", "", "#80C0FF", 1}, {"Hidden", "select 2", "", "#FF8000", 0})
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim grid As DataGridView = s.Find("dvConfigure")
            grid.Rows(0).Cells("Title").Value = "New"
            grid.Rows(1).Cells("Enabled").Value = 1
            Assert.Equal({"Do you want to refresh the dashboard with the new settings?"}, s.Answering({"Yes"}, Sub() s.Find("butSaveConfig").PerformClick()))
            ' Answering Yes rebuilds the tiles, so the renamed row and the row that was just
            ' enabled both show, the latter with the 2 from its "select 2".
            Assert.Equal({"New 1 #80C0FF", "Hidden 2 #FF8000"}, s.Tiles())
        End Using
    End Sub

    <Fact>
    Public Sub SaveKeepsQuotesAndBackslashesAndSkipsRowsWithoutValueQuery()
        Using s As New Session({"On", "select 1", "", "#80C0FF", 1}, {"Off", "select 2", "", "#FF8000", 0})
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim config As DataTable = s.Find("dvConfigure").DataSource
            ' Edits the DataTable behind the grid. The single quote, the backslash and the doubled
            ' quote in the query must reach the database unchanged, so the save has to keep them
            ' from being read as SQL syntax.
            config.Rows(0)("Title") = "O'Neil\x"
            config.Rows(0)("ValueQuery") = "select 'it''s \ 1'"
            ' This added row has an empty value query, and the expected table shows it was not
            ' stored.
            config.Rows.Add("No query", "", "select 1", "#000000", 1)
            ' No declines the refresh, so only the stored rows are checked.
            s.Answering({"No"}, Sub() s.Find("butSaveConfig").PerformClick())
            Assert.Equal({"O'Neil\x select 'it''s \ 1' 1", "Off select 2 0"}, Table("SELECT Title, ValueQuery, Enabled FROM plugin_operators_dashboard ORDER BY id"))
        End Using
    End Sub

    <Fact>
    Public Sub SaveOfABadRowShowsTheSaveError()
        Using s As New Session({"On", "select 1", "", "#80C0FF", 1})
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim config As DataTable = s.Find("dvConfigure").DataSource
            config.Rows(0)("Title") = "Changed"
            ' A row with no Enabled value makes the save fail. The expected table still says "On",
            ' so the test expects the valid edit to the first row to be dropped as well.
            config.Rows.Add("No Enabled", "select 1", "", "#000000", DBNull.Value)
            Assert.Equal({"There was an error saving the data. Please check all fields and try again."}, s.Answering({"OK"}, Sub() s.Find("butSaveConfig").PerformClick()))
            Assert.Equal({"On"}, Table("SELECT Title FROM plugin_operators_dashboard"))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptMenuNestsFoldersAndQueuesTheScriptOnEachSelectedComputer()
        ' Folder 10 sits at the top, with parent 0, and folder 11 is inside it. Script 500 lives
        ' in folder 11, script 501 points at folder 99, which does not exist, and script 11 sits
        ' in folder 10.
        Execute("INSERT INTO scriptfolders VALUES (10, 0, 'Top'), (11, 10, 'Child')")
        Execute("INSERT INTO lt_scripts VALUES (500, 11, 'Deep', 'g500')")
        Execute("INSERT INTO scripts VALUES (501, 99, 'Orphan', 'g501'), (11, 10, 'Shallow', 'g0')")
        Using s As New Session({"All", "select count(*) from computers", ComputerList, "#80C0FF", 1})
            ' Single() requires Top to be the only top-level entry, so the orphan script must not
            ' appear there.
            Dim top As MenuItem = CType(Internal(s.Dashboard, "menuScripts"), ContextMenu).MenuItems.Cast(Of MenuItem)().Single()
            Assert.Equal("Top", top.Text)
            ' Script 11 shares its number with folder Child, yet it must appear as a separate item
            ' after the folder.
            Assert.Equal({"Child", "Shallow"}, top.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
            Dim deep As MenuItem = top.MenuItems(0).MenuItems.Cast(Of MenuItem)().Single()
            Assert.Equal("Deep", deep.Text)
            ClickTile(s, 0)
            Dim grid As DataGridView = s.Find("dvGridResults")
            grid.ClearSelection()
            ' Rows 0 and 2 are computers 1 and 3, because the list is ordered by ComputerID.
            grid.Rows(0).Selected = True
            grid.Rows(2).Selected = True
            ' The confirmation is answered Yes. The second dialog is the "Parameters" input box,
            ' which gets "fast|now" typed in and is closed with OK.
            Assert.Equal({"Queue script Deep on 2 computer(s)?", "Parameters"}, s.Answering({"Yes", "OK"}, AddressOf deep.PerformClick, "fast|now"))
            ' One pending row is expected per selected computer, each with script 500 and the
            ' typed parameters.
            Assert.Equal({"1 500 fast|now", "3 500 fast|now"}, Table("SELECT ComputerID, ScriptID, Parameters FROM pendingscripts ORDER BY ComputerID"))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickWithNoRowSelectedOpensNothing()
        Using s As New Session({"All", "select count(*) from computers", ComputerList, "#80C0FF", 1})
            ClickTile(s, 0)
            Dim grid As DataGridView = s.Find("dvGridResults")
            grid.ClearSelection()
            ' There is no assert: the test passes as long as the handler does not throw when no
            ' row is selected.
            Internal(s.Dashboard, "dvGridResults_MouseDoubleClick", grid, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheHeaderAndEachRowToTheSheet()
        ' The view query limits the list to computers 1 and 2, so the sheet holds one header row
        ' and two data rows.
        Using s As New Session({"Two", "select 2", "select ComputerID as `Computer ID`, Name from computers where ComputerID < 3 order by ComputerID", "#80C0FF", 1})
            ClickTile(s, 0)
            Dim export As ComponentModel.BackgroundWorker = Internal(s.Dashboard, "bgExport")
            Dim log As String = Capture(
                Sub()
                    s.Find("butExport").PerformClick()
                    ' The expected log holds each cell only once, so this second click, made while
                    ' the first export may still be running, must not write the sheet again.
                    s.Find("butExport").PerformClick()
                    ' Pumps messages until the worker finishes, for at most 10 seconds, so its
                    ' completion events can run on this thread.
                    Dim giveUp As Date = Now.AddSeconds(10)
                    While export.IsBusy AndAlso Now < giveUp
                        Application.DoEvents()
                    End While
                End Sub)
            Assert.Equal({"R1C1 = Computer ID", "R1C2 = Name", "R2C1 = 1", "R2C2 = ALPHA", "R3C1 = 2", "R3C2 = BETA"},
                         log.Split({Environment.NewLine}, StringSplitOptions.None).Where(Function(l) l.StartsWith("Excel cell ")).Select(Function(l) l.Substring(11)))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckSaysWhetherThePageHasANewerVersion()
        ' Port 0 lets the system pick a free port. LocalEndpoint then tells the test which one it
        ' got.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim version As String = Path.GetTempFileName()
        ' Serve never returns, so it runs on a background thread that does not keep the test
        ' process alive.
        Call New Thread(Sub() UpdatePage.Serve(listener, version)) With {.IsBackground = True}.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Using s As New Session
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim check As Button = s.Find("butUpdate")
            ' The file is reread on every request, so rewriting it between clicks changes the
            ' answer. The plug-in reports v1.1 when it loads, so "1.2" counts as newer and "1.1"
            ' does not.
            File.WriteAllText(version, "1.2")
            Assert.StartsWith("There is an update available. You can get it from http://plugins.example/", s.Answering({"OK"}, AddressOf check.PerformClick).Single())
            File.WriteAllText(version, "1.1")
            Assert.Equal({"No new version found."}, s.Answering({"OK"}, AddressOf check.PerformClick))
            ' Takes a free port and then stops listening on it, so requests sent through this
            ' proxy are refused and the check must report its error.
            Dim closed As New TcpListener(IPAddress.Loopback, 0)
            closed.Start()
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(closed.LocalEndpoint, IPEndPoint).Port)
            closed.Stop()
            Assert.Equal({"There was an error checking for updates."}, s.Answering({"OK"}, AddressOf check.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub SizeIsKeptFromOneOpeningToTheNext()
        Dim size As Size
        Using s As New Session
            ' Picks a width different from the current one, so the reopened window cannot match
            ' merely by default.
            size = New Size(If(s.Dashboard.Width = 900, 950, 900), 650)
            s.Dashboard.Size = size
            ' Closing the dashboard gives it the chance to store its size before the second
            ' session opens it again.
            s.Dashboard.Close()
        End Using
        Using s As New Session
            Assert.Equal(size, s.Dashboard.Size)
        End Using
    End Sub

End Class
