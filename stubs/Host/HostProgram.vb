' Stand-in for the Control Center host program: it loads the plug-in, hands it this host and shows its
' menus and tabs in a plain window. It does the host's part and no more.

Public Module HostProgram

    Sub Main()
        Dim host As New ControlCenter(ConfigurationManager.ConnectionStrings("Database").ConnectionString)
        Application.Run(CreateMainWindow(host))
    End Sub

    ' Creates each public class of OperatorsDashboard.dll, from this program's folder, that implements
    ' IPermissions, IMenu or ITabs, and initializes them with the host, the permissions first.
    Public Function LoadPlugins(ByVal host As IControlCenter) As List(Of Object)
        Dim plugin As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OperatorsDashboard.dll"))
        Dim plugins As List(Of Object) = (From type In plugin.GetExportedTypes()
                                          Where type.IsClass AndAlso (GetType(IPermissions).IsAssignableFrom(type) OrElse GetType(IMenu).IsAssignableFrom(type) OrElse GetType(ITabs).IsAssignableFrom(type))
                                          Order By GetType(IPermissions).IsAssignableFrom(type) Descending
                                          Select Activator.CreateInstance(type)).ToList()
        For Each p As Object In plugins
            p.Initialize(host)
            host.LogMessage("Loaded " & p.Name)
            If TypeOf p Is IPermissions Then
                For Each grant As DictionaryEntry In DirectCast(p, IPermissions).GetPermissionSet(1, True, "")
                    host.LogMessage("Grant " & grant.Value & " on " & grant.Key)
                Next
            End If
        Next
        Return plugins
    End Function

    ' The main window: the plug-ins' menus, under Tools and View for theirs, and the tabs they offer.
    Public Function CreateMainWindow(ByVal host As IControlCenter) As Form
        Dim plugins As List(Of Object) = LoadPlugins(host)
        Dim window As New Form With {.Text = "Control Center (stand-in)", .Menu = New MainMenu, .Width = 800, .Height = 600}
        Dim tools As New MenuItem("Tools")
        Dim view As New MenuItem("View")
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        For Each menu As IMenu In plugins.OfType(Of IMenu)()
            AddItems(window.Menu.MenuItems, menu.CreateMainMenu())
            AddItems(tools.MenuItems, menu.CreateToolsMenu())
            AddItems(view.MenuItems, menu.CreateViewMenu())
        Next
        window.Menu.MenuItems.Add(tools)
        window.Menu.MenuItems.Add(view)
        For Each tab As ITabs In plugins.OfType(Of ITabs)()
            Dim page As TabPage = tab.ConfigInit()
            If page IsNot Nothing Then tabs.TabPages.Add(page)
        Next
        window.Controls.Add(tabs)
        AddHandler window.FormClosed, Sub() plugins.ForEach(Sub(p) p.Decommision())
        Return window
    End Function

    Private Sub AddItems(ByVal menu As Menu.MenuItemCollection, ByVal items As MenuItem())
        If items IsNot Nothing Then menu.AddRange(items)
    End Sub

End Module
