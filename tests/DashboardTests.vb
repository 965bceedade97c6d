' Jobs 4 to 13: the dashboard opened from the stand-in host's View menu.
Public Class DashboardTests

    Private Const ComputerList As String = "select ComputerID as `Computer ID`, Name from computers order by ComputerID"

    Public Sub New()
        ResetDatabase()
        Execute("INSERT INTO computers VALUES (1, 'ALPHA', 'Windows 10', NOW()), (2, 'BETA', 'Windows 11', NOW()), (3, 'GAMMA', 'Windows 11', NOW())")
    End Sub

    ' Clicks over the tile's number until a click lands on its link, which Mono lays out apart from
    ' where the number would be painted.
    Private Sub ClickTile(ByVal s As Session, ByVal index As Integer)
        Dim number As LinkLabel = CType(s.Find("flow"), Control).Controls(index).Controls(1)
        Dim clicked As Boolean
        AddHandler number.LinkClicked, Sub() clicked = True
        For y As Integer = 0 To number.Height Step 10
            For x As Integer = 0 To number.Width Step 10
                If clicked Then Exit Sub
                Dim point As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
                Internal(number, "OnMouseDown", point)
                Internal(number, "OnMouseUp", point)
            Next
        Next
    End Sub

    Private Function Rows(ByVal grid As DataGridView, ByVal column As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(column).Value.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub TilesShowEachEnabledRowWithItsCountAndColour()
        Using s As New Session({"All", "select count(*) from computers", "", "#80C0FF", 1},
                               {"Off", "select 7", "", "#00C000", 0},
                               {"Broken", "select nothing from nowhere", "", "#C00000", 1},
                               {"Two", "select 2", "", "#FF8000", 1})
            Assert.Equal({"All 3 #80C0FF", "Two 2 #FF8000"}, s.Tiles())
        End Using
    End Sub

    <Fact>
    Public Sub TileClickListsItsRows()
        Using s As New Session({"All", "select count(*) from computers", ComputerList, "#80C0FF", 1})
            ClickTile(s, 0)
            Assert.Equal("tabResults", s.Find("TabControl1").SelectedTab.Name)
            Assert.Equal({"ALPHA", "BETA", "GAMMA"}, Rows(s.Find("dvGridResults"), "Name"))
        End Using
    End Sub

    <Fact>
    Public Sub TileWhoseListFailsShowsTheSearchError()
        Using s As New Session({"Bad list", "select 1", "select nothing from nowhere", "#80C0FF", 1})
            Assert.Equal({"Search Error: There was an error loading that search."}, Answering({"OK"}, Sub() ClickTile(s, 0)))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTickShowsTheNewCount()
        Using s As New Session({"All", "select count(*) from computers", "", "#80C0FF", 1})
            Execute("INSERT INTO computers VALUES (4, 'DELTA', 'Windows 11', NOW())")
            Internal(Internal(s.Dashboard, "tmrRefresh"), "OnTick", EventArgs.Empty)
            Assert.Equal({"All 4 #80C0FF"}, s.Tiles())
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureTabListsEveryRow()
        Using s As New Session({"On", "select 1", "", "#80C0FF", 1}, {"Off", "select 2", "", "#FF8000", 0})
            s.Find("TabControl1").SelectedTab = s.Find("tabConfigure")
            Dim grid As DataGridView = s.Find("dvConfigure")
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
            Assert.Equal({"Refresh?: Do you want to refresh the dashboard with the new settings?"}, Answering({"Yes"}, Sub() s.Find("butSaveConfig").PerformClick()))
            Assert.Equal({"New 1 #80C0FF", "Hidden 2 #FF8000"}, s.Tiles())
        End Using
    End Sub

End Class
