' Stand-in for the Control Center host's interface assembly, which is not to be had here.
' It holds only the members that the plug-in implements or calls, read from its callers.

Namespace LabTech.Interfaces

    Public Enum IDDataTypes
        Computer
    End Enum

    ' What the host offers a plug-in.
    Public Interface IControlCenter
        ' The first column of the first row as text, "-9999" when there is no row or the query fails.
        Function GetSQL(ByVal sql As String) As String
        Function GetDataSet(ByVal sql As String) As DataSet
        Sub SetSQL(ByVal sql As String)
        Sub LogMessage(ByVal message As String)
        Sub QueueScript(ByVal computerID As Integer, ByVal dataType As IDDataTypes, ByVal scriptID As Integer, ByVal parameters As String, ByVal startTime As Date, ByVal flag As Boolean)
    End Interface

    Public Interface IPermissions
        ReadOnly Property Name() As String
        Function GetPermissionSet(ByVal UserID As Integer, ByVal IsSuperAdmin As Boolean, ByVal UserClasses As String) As Hashtable
        Sub Initialize(ByVal Host As IControlCenter)
        Sub Decommision()
    End Interface

    Public Interface IMenu
        ReadOnly Property Name() As String
        Function CreateMainMenu() As MenuItem()
        Function CreateToolsMenu() As MenuItem()
        Function CreateViewMenu() As MenuItem()
        Sub Initialize(ByVal Host As IControlCenter)
        Sub Decommision()
    End Interface

    Public Interface ITabs
        ReadOnly Property Name() As String
        Sub Initialize(ByVal Host As IControlCenter)
        Sub Decommision()
        Function ConfigInit() As TabPage
        Sub ConfigClose()
        Function ClientInit(ByVal ID As Integer) As TabPage
        Sub ClientClose(ByVal ID As Integer)
        Function LocationInit(ByVal ID As Integer) As TabPage
        Sub LocationClose(ByVal ID As Integer)
        Function ComputerInit(ByVal ID As Integer) As TabPage
        Sub ComputerClose(ByVal ID As Integer)
        Function DeviceInit(ByVal ID As Integer) As TabPage
        Sub DeviceClose(ByVal ID As Integer)
        Function GroupInit(ByVal ID As Integer) As TabPage
        Sub GroupClose(ByVal ID As Integer)
        Function TicketInit(ByVal ID As Integer) As TabPage
        Sub TicketClose(ByVal ID As Integer)
        Function SearchInit() As TabPage
        Sub SearchClose()
        Function AlertsInit() As TabPage
        Sub AlertsClose()
        Function MonitorsInit() As TabPage
        Sub MonitorsClose()
    End Interface

End Namespace
