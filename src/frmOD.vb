''' <summary>
''' Shows a dashboard of coloured tiles, each holding the result of a SQL query stored in the
''' plugin_operators_dashboard table, with every query run through the host interface in mobjHost.
''' Clicking a tile's number runs that tile's view query into a results grid. A configuration tab
''' edits the table's rows and writes them back, and a timer rebuilds the tiles. From the results
''' grid, a right-click menu of script folders queues a script on the selected computers, a
''' double-click opens one computer, and an export copies the grid to Excel on a background worker.
''' loadWidgets fills widgetDictionary before addWidget reads it, and mobjHost must be set before
''' the form loads.
''' </summary>
Public Class frmOD

    ''' <summary>
    ''' Keyed by tile title; index 0 holds the value query, 1 the view query (may be empty) and 2
    ''' the background colour string.
    ''' </summary>
    Public widgetDictionary As New Dictionary(Of String, String())
    ''' <summary>
    ''' Every query, save and script queue goes through this host. Load uses it at once, so it must
    ''' be assigned before the form is shown.
    ''' </summary>
    Public mobjHost As LabTech.Interfaces.IControlCenter
    ''' <summary>
    ''' Built once by buildScriptMenu at load and shown by a right-click on the results grid.
    ''' </summary>
    Private menuScripts As New ContextMenu
    ''' <summary>
    ''' checkForUpdates reads this page's text as a version number.
    ''' </summary>
    Private updateURL As String = "http://plugins.example/updatecheck/operatorsdashboard.html"
    Private downloadURL As String = "http://plugins.example/labtech-plugin-operators-dashboard/"

    Private Sub frmOD_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
        ' The size goes to the per-user settings store under "Operators Dashboard", and frmOD_Load
        ' reads it back on the next open.
        SaveSetting("Operators Dashboard", "Settings", "Width", Me.Width)
        SaveSetting("Operators Dashboard", "Settings", "Height", Me.Height)
    End Sub

    Private Sub frmOD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A size that has never been saved falls back to 1160 by 720. The stored string is
        ' converted to an integer on assignment.
        Me.Width = GetSetting("Operators Dashboard", "Settings", "Width", "1160")
        Me.Height = GetSetting("Operators Dashboard", "Settings", "Height", "720")
        loadWidgets()
        buildScriptMenu()
    End Sub

    Private Sub loadWidgets()
        ' Old tiles are removed and the enabled rows read again, so that each refresh shows what
        ' the table holds rather than appending.
        flow.Controls.Clear()
        widgetDictionary.Clear()
        Dim ds As DataSet = mobjHost.GetDataSet("select * from plugin_operators_dashboard where enabled=1")
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Titles are the dictionary keys, so of two enabled rows with the same title the later
            ' one is shown.
            widgetDictionary(dr.Item("title")) = {dr.Item("valuequery").ToString, dr.Item("viewquery").ToString, dr.Item("backgroundcolor").ToString}
        Next
        ' The caption time changes on every reload, including the ones started by the timer.
        Me.Text = "Operators Dashboard - Last Updated " & DateTime.Now.ToShortTimeString
        For Each title As String In widgetDictionary.Keys
            addWidget(title)
        Next
    End Sub

    Private Sub addWidget(ByVal title As String)
        Dim value As String = widgetDictionary(title)(0)
        ' The tile's number is whatever single value the value query returns.
        Dim results As String = mobjHost.GetSQL(value)
        ' Comparing the string with 0 converts it to a number, so a result below zero leaves this
        ' title with no tile.
        If results < 0 Then Exit Sub
        Dim lblTextFont As New Font("Verdana", 13)
        Dim lblNumberFont As New Font("Verdana", 30)
        ' A 215-pixel square Label serves as the container. Children are 205 wide at Left 5,
        ' leaving 5 pixels each side (5 + 205 + 5 = 215).
        Dim panel As New Label
        panel.Height = 215
        panel.Width = 215
        ' Parsed as an HTML colour, so either "#FF8000" or a name such as "Red" works.
        panel.BackColor = ColorTranslator.FromHtml(widgetDictionary(title)(2))
        flow.Controls.Add(panel)

        Dim lblTitle As New Label
        lblTitle.AutoSize = False
        lblTitle.Width = 205
        lblTitle.Height = 50
        lblTitle.TextAlign = ContentAlignment.TopCenter
        lblTitle.Text = title
        lblTitle.Font = lblTextFont
        lblTitle.Left = 5
        lblTitle.Top = 10
        panel.Controls.Add(lblTitle)

        Dim lblValue As New LinkLabel
        lblValue.Text = results
        ' The view query is stored as LinkData on a link covering the whole text. For example,
        ' text "12" gives a link over characters 0 to 2, and lblValue_Click reads it back from
        ' Links(0).
        If Not widgetDictionary(title)(1) = "" Then
            lblValue.Links.Add(0, lblValue.Text.Length, widgetDictionary(title)(1))
            AddHandler lblValue.LinkClicked, AddressOf lblValue_Click
        Else
            lblValue.Links.Clear()
        End If
        lblValue.AutoSize = False
        lblValue.Width = 205
        lblValue.Height = 145
        lblValue.TextAlign = ContentAlignment.MiddleCenter
        lblValue.Font = lblNumberFont
        lblValue.Left = 5
        ' The title spans pixels 10 to 60 and the value 50 to 195, so the number sits beneath the
        ' title.
        lblValue.Top = 50
        panel.Controls.Add(lblValue)
    End Sub

    Private Sub lblValue_Click(ByVal sender As System.Windows.Forms.LinkLabel, ByVal e As System.EventArgs)
        Dim ds As DataSet
        Try
            ' LinkData is the view query that addWidget attached to this tile.
            ds = mobjHost.GetDataSet(sender.Links(0).LinkData.ToString)
            TabControl1.SelectTab("tabResults")
            dvGridResults.DataSource = ds
            With dvGridResults
                .AutoGenerateColumns = True
                .AutoResizeColumns()
                .DataSource = ds.Tables(0)
                .AutoResizeColumns()
            End With
        Catch
            ' A failing query and a failing grid bind both end here with the same message, and the
            ' grid keeps its earlier contents.
            MsgBox("There was an error loading that search.", MsgBoxStyle.Critical, "Search Error")
        End Try
    End Sub

    Private Sub tmrRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRefresh.Tick
        loadWidgets()
    End Sub

    Private Sub butSaveConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveConfig.Click
        Try
            ' The table is emptied and then refilled from the grid in one transaction, so any row
            ' not in the grid is lost, and a row that fails leaves the table as it was.
            Dim sql As String = "start transaction; delete from plugin_operators_dashboard;"
            For Each row As DataGridViewRow In dvConfigure.Rows
                ' In VB, Nothing compares equal to "", so the grid's blank new-row line is skipped
                ' along with rows whose Title is empty.
                If row.Cells(1).Value = "" Then Continue For
                ' Backslashes are doubled before quotes are escaped. For example, It's becomes
                ' It\'s; escaping quotes first would then double that backslash into It\\'s and
                ' end the string early.
                sql &= "insert into plugin_operators_dashboard (Title,ValueQuery,ViewQuery,BackgroundColor,Enabled) values ('" & row.Cells("Title").Value.ToString.Replace("\", "\\").Replace("'", "\'") & "','" & row.Cells("ValueQuery").Value.ToString.Replace("\", "\\").Replace("'", "\'") & "','" & row.Cells("ViewQuery").Value.ToString.Replace("\", "\\").Replace("'", "\'") & "','" & row.Cells("BackgroundColor").Value.ToString.Replace("\", "\\").Replace("'", "\'") & "','" & row.Cells("Enabled").Value.ToString.Replace("\", "\\").Replace("'", "\'") & "');"
            Next
            ' The whole delete-and-insert batch reaches the database as one SetSQL call.
            mobjHost.SetSQL(sql & "commit;")
            Dim answer As MsgBoxResult = MsgBox("Do you want to refresh the dashboard with the new settings?", MsgBoxStyle.YesNo, "Refresh?")
            ' On No the tiles keep the old settings until the next timer tick reloads them.
            If answer = MsgBoxResult.Yes Then loadWidgets()
        Catch
            MsgBox("There was an error saving the data. Please check all fields and try again.")
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The configuration is read again each time this tab is selected, so unsaved grid edits
        ' are replaced by the table's contents.
        If TabControl1.SelectedTab.Name = "tabConfigure" Then
            Dim ds As DataSet
            Try
                ds = mobjHost.GetDataSet("select Title,ValueQuery,ViewQuery,BackgroundColor,Enabled from plugin_operators_dashboard")
                dvConfigure.DataSource = ds
                With dvConfigure
                    ' The designer columns are bound by name, and turning off AutoGenerateColumns
                    ' stops duplicates. butSaveConfig reads cells by these same column names.
                    .Columns("Title").DataPropertyName = "Title"
                    .Columns("ValueQuery").DataPropertyName = "ValueQuery"
                    .Columns("ViewQuery").DataPropertyName = "ViewQuery"
                    .Columns("BackgroundColor").DataPropertyName = "BackgroundColor"
                    .Columns("Enabled").DataPropertyName = "Enabled"
                    .AutoGenerateColumns = False
                    .AutoResizeColumns()
                    .DataSource = ds.Tables(0)
                    .AutoResizeColumns()
                End With
            Catch
                MsgBox("There was an error loading the configuration.", MsgBoxStyle.Critical, "Configuration Error")
            End Try
        End If
    End Sub

    Private Sub buildScriptMenu()
        ' A folder is nested only if a folder with its ParentID was already added; otherwise it
        ' goes at the top level, so row order decides the tree.
        Dim dsF As DataSet = mobjHost.GetDataSet("SELECT * FROM scriptfolders ORDER BY parentid ASC, `name` ASC")

        ' Both script tables are merged and grouped by guid so that each script appears once in
        ' the menu.
        Dim dsS As DataSet = mobjHost.GetDataSet("SELECT * FROM (SELECT scriptid,folderid,scriptname,scriptguid FROM lt_scripts GROUP BY scriptguid UNION SELECT scriptid,folderid,`name` AS scriptname,`guid` AS scriptguid FROM scripts GROUP BY guid) lt GROUP BY scriptguid")

        For Each dr As DataRow In dsF.Tables(0).Rows
            Dim folder As New MenuItem
            ' The menu item's Name is the FolderID, which lets Find(..., True) locate folders by
            ' ID at any depth.
            folder.Name = dr.Item("FolderID")
            folder.Text = dr.Item("Name")
            folder.Tag = dr.Item("FolderID")

            If menuScripts.MenuItems.Find(dr.Item("ParentID"), True).Length = 0 Then
                menuScripts.MenuItems.Add(folder)
            Else
                Dim parentFolder As MenuItem = menuScripts.MenuItems.Find(dr.Item("ParentID"), True)(0)
                parentFolder.MenuItems.Add(folder)
            End If
        Next

        For Each dr As DataRow In dsS.Tables(0).Rows
            Dim script As New MenuItem
            script.Name = "Script" & dr.Item("ScriptID")
            script.Text = dr.Item("ScriptName")
            script.Tag = dr.Item("ScriptID")
            ' Script names differ from folder names, so only a folder can match the FolderID.
            ' Scripts with no matching folder never appear in the menu.
            If menuScripts.MenuItems.Find(dr.Item("FolderID"), True).Length = 1 Then
                Dim parentFolderS As MenuItem = menuScripts.MenuItems.Find(dr.Item("FolderID"), True)(0)
                parentFolderS.MenuItems.Add(script)
                AddHandler script.Click, AddressOf scriptClicker
            End If
        Next

    End Sub

    Private Sub scriptClicker(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim clicked As MenuItem = DirectCast(sender, MenuItem)
        ' The count shown is the number of selected grid rows, which is also how many times the
        ' script is queued.
        Dim answer As MsgBoxResult = MsgBox("Queue script " & clicked.Text & " on " & dvGridResults.SelectedRows.Count & " computer(s)?", MsgBoxStyle.YesNo, "Queue scripts?")
        If answer <> MsgBoxResult.Yes Then
            Exit Sub
        Else
            ' Cancelling the input box returns an empty string, so the script is still queued,
            ' just with no parameters.
            Dim txtPassedParameters As String = InputBox("Enter the parameters you would like to pass to the script. This will apply to ALL computers selected. Separate parameters with a pipe |.", "Parameters", "")
            For Each dr As DataGridViewRow In dvGridResults.SelectedRows
                ' clicked.Tag holds the ScriptID set in buildScriptMenu. Every selected row must
                ' have a "Computer ID" cell.
                mobjHost.QueueScript(dr.Cells("Computer ID").Value, LabTech.Interfaces.IDDataTypes.Computer, clicked.Tag, txtPassedParameters, Now(), False)
            Next
        End If
    End Sub

    Private Sub dvGridResults_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dvGridResults.MouseClick
        ' The menu appears only for a right click with rows selected when the grid has a "Computer
        ' ID" column; And evaluates all three tests every time.
        If e.Button = Windows.Forms.MouseButtons.Right And dvGridResults.SelectedRows.Count > 0 And Not dvGridResults.Columns.Item("Computer ID") Is Nothing Then
            menuScripts.Show(Me.dvGridResults, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub checkForUpdates()
        Dim client As System.Net.WebClient = New System.Net.WebClient
        Dim latestStable As String = client.DownloadString(updateURL)
        ' The downloaded text is compared numerically with 1.1: "1.2" reports an update and "1.1"
        ' does not. Text that is not a number throws, and butUpdate_Click catches it.
        If 1.1 < latestStable Then
            MsgBox("There is an update available. You can get it from " & downloadURL & ".", MsgBoxStyle.Information, "Update Available")
        Else
            MsgBox("No new version found.", MsgBoxStyle.Information, "Update Not Available")
        End If
    End Sub

    Private Sub butUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        Try
            checkForUpdates()
        Catch
            MsgBox("There was an error checking for updates.", MsgBoxStyle.Critical, "Update Error")
        End Try
    End Sub

    Private Sub dvGridResults_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dvGridResults.MouseDoubleClick
        If dvGridResults.Columns.Contains("Computer ID") And e.Button = MouseButtons.Left And dvGridResults.SelectedRows.Count > 0 Then
            ' Only the first selected row is opened, through the labtech: URI handler registered
            ' on the machine.
            System.Diagnostics.Process.Start("labtech:open?computerid=" & dvGridResults.SelectedRows.Item(0).Cells("Computer ID").Value)
        End If
    End Sub

    Private Sub bgExport_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgExport.DoWork
        ' lblValue_Click sets the DataSource to a DataTable, so the export needs a search loaded
        ' first.
        Dim dt As DataTable = dvGridResults.DataSource
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim row, col, colCount, rowCount, iCol As Integer
        'create new instance of excel
        Dim oXL As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Try
            'get a new workbook
            Dim oWB As Microsoft.Office.Interop.Excel.Workbook = oXL.Workbooks.Add
            Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = oWB.Worksheets(1)

            ' Excel is shown before filling, so the rows appear as they are written.
            oXL.Visible = True
            ' rowCount and colCount are last indexes, not counts. Excel cells start at 1 and row 1
            ' holds headers, so table row 0 goes to sheet row 2.
            rowCount = dt.Rows.Count - 1
            colCount = dt.Columns.Count - 1

            With oSheet
                .Cells.Select()
                .Cells.Delete()

                For iCol = 0 To colCount
                    .Cells(1, iCol + 1).Value = dt.Columns(iCol).ColumnName.ToString()
                Next
                'this is for the data
                For row = 0 To rowCount
                    For col = 0 To colCount
                        ' Every value is written as text through ToString.
                        .Cells(row + 2, col + 1).value = dt.Rows(row).Item(col).ToString
                    Next
                Next
                .Rows("1:1").Font.FontStyle = "Bold"
                .Rows("1:1").Font.Size = 10

                .Cells.Columns.AutoFit()
                .Cells.Select()
                .Cells.EntireColumn.AutoFit()
                .Cells(1, 1).Select()

            End With
        Catch ex As Exception
            MsgBox("Export Excel Error " & ex.Message)
        Finally
            'return to default cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' Only the reference is dropped; the visible Excel window stays open for the user.
            oXL = Nothing
        End Try
    End Sub

    Private Sub butExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExport.Click
        ' The IsBusy check stops a second export from starting while one is still running.
        If Not bgExport.IsBusy Then bgExport.RunWorkerAsync()
    End Sub
End Class
