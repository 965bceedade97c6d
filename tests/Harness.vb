' Opens the plug-in the way the stand-in host's start joins it, over a test database, and answers
' the dashboard's modal dialogs.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness

    Public Const Server As String = "Server=127.0.0.1;User ID=operators;Password=operators;TreatTinyAsBoolean=false"
    Public ReadOnly Host As New ControlCenter(Server & ";Database=operators_test")

    ' Makes the test database anew from the stand-in host's SQL file, without its sample rows and
    ' without the plug-in's table.
    Public Sub ResetDatabase()
        Dim sql As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Host/host.sql"))
        Call New ControlCenter(Server).SetSQL("DROP DATABASE IF EXISTS operators_test; " & sql.Replace("operators_host", "operators_test") &
            " DELETE FROM scriptfolders; DELETE FROM lt_scripts; DELETE FROM scripts; DELETE FROM computers;")
    End Sub

    ' Runs a statement on the test database with its values as parameters @p0, @p1 and so on.
    Public Sub Execute(ByVal sql As String, ParamArray values As Object())
        Using connection As New MySqlConnection(Server & ";Database=operators_test")
            connection.Open()
            Using command As New MySqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Calls a member of the plug-in that the test can't see: a method with the arguments, or a
    ' property or field.
    Public Function Internal(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim method As MethodInfo = target.GetType().GetMethod(name, flags)
        If method IsNot Nothing Then Return method.Invoke(target, args)
        Dim prop As PropertyInfo = target.GetType().GetProperty(name, flags)
        If prop IsNot Nothing Then Return prop.GetValue(target)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

    ' What the action writes to standard output, the host's log among it.
    Public Function Capture(ByVal action As Action) As String
        Dim before As TextWriter = Console.Out
        Dim log As New StringWriter
        Console.SetOut(log)
        Try
            action()
        Finally
            Console.SetOut(before)
        End Try
        Return log.ToString()
    End Function

    ' Each row of the query's result, its values joined by spaces.
    Public Function Table(ByVal sql As String) As String()
        Return Host.GetDataSet(sql).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

End Module

' The stand-in host's window with the dashboard opened from View > Operators Dashboard, over the
' dashboard rows given as {Title, ValueQuery, ViewQuery, BackgroundColor, Enabled}. While it is open
' a timer answers each modal dialog, so that none can stop a test. Disposing it closes every form.
Public Class Session
    Implements IDisposable

    Public ReadOnly Window As Form
    Public ReadOnly Dashboard As Object
    Private ReadOnly watcher As New Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
    Private buttons As String() = {}
    Private typed As String
    Private seen As New List(Of String)

    Public Sub New(ParamArray rows As Object()())
        AddHandler watcher.Tick, AddressOf Answer
        Window = HostProgram.CreateMainWindow(Host)
        For Each row As Object() In rows
            Execute("INSERT INTO plugin_operators_dashboard (Title, ValueQuery, ViewQuery, BackgroundColor, Enabled) VALUES (@p0, @p1, @p2, @p3, @p4)", row)
        Next
        Window.Show()
        Window.Menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "View").MenuItems(0).PerformClick()
        Application.DoEvents()
        Dashboard = Application.OpenForms("frmOD")
    End Sub

    ' Types into an InputBox, then clicks the first of the buttons given to Answering that the
    ' dialog has, or else closes it.
    Private Sub Answer()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            seen.Add(If(message Is Nothing, dialog.Text, message.GetValue(dialog)))
            For Each box As TextBox In dialog.Controls.OfType(Of TextBox)()
                box.Text = typed
            Next
            Dim button As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) buttons.Contains(b.Text))
            If button Is Nothing Then dialog.Close() Else button.PerformClick()
        Next
    End Sub

    ' Runs the action with those answers. Returns the message of each MsgBox and the caption of each
    ' InputBox that opened.
    Public Function Answering(ByVal buttons As String(), ByVal action As Action, Optional ByVal typed As String = "") As List(Of String)
        Me.buttons = buttons
        Me.typed = typed
        seen = New List(Of String)
        action()
        Me.buttons = {}
        Return seen
    End Function

    Public Function Find(ByVal name As String) As Object
        Return Dashboard.Controls.Find(name, True)(0)
    End Function

    ' Each tile as "title count colour".
    Public Function Tiles() As String()
        Return CType(Find("flow"), Control).Controls.Cast(Of Control)().Select(
            Function(t) t.Controls(0).Text & " " & t.Controls(1).Text & " " & ColorTranslator.ToHtml(t.BackColor)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Dispose()
        For Each open As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            open.Close()
            open.Dispose()
        Next
    End Sub

End Class
