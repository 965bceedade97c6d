Imports LabTech.Interfaces
Imports System.Windows.Forms

''' <summary>
''' Plugs into the host's tab interface, but the only state is objHost, which Initialize sets,
''' Decommision clears and no other member here reads.
''' </summary>
Public Class TabClass
    Implements ITabs


    ' Our control center stuff
    Private objHost As IControlCenter

    ''' <summary>
    ''' Keeps the host reference for this object's lifetime, until Decommision sets it back to
    ''' Nothing.
    ''' </summary>
    Public Sub Initialize(ByVal Host As LabTech.Interfaces.IControlCenter) Implements LabTech.Interfaces.ITabs.Initialize
        objHost = Host
    End Sub

    ' This is used when your plugin is unloaded (optional)
    Public Sub Decommision() Implements LabTech.Interfaces.ITabs.Decommision
        ' Drops the host reference so the unloaded plugin holds nothing from the host.
        objHost = Nothing
    End Sub

    Public ReadOnly Property Name() As String Implements LabTech.Interfaces.ITabs.Name
        Get
            ' CStr formats 1.1 with the current culture's decimal separator, so the suffix can
            ' come out as "v1.1" or "v1,1".
            Return "Operators Dashboard Config v" & CStr(1.1)
        End Get
    End Property
    ''' <summary>
    ''' This has no Return statement, so, like every Init function in this class, it returns
    ''' Nothing, the default for a function with a reference return type, and builds no TabPage.
    ''' </summary>
    Public Function ConfigInit() As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.ConfigInit

    End Function
    ''' <summary>
    ''' Like every Close routine here, this has nothing to release, because no Init function creates
    ''' anything.
    ''' </summary>
    Public Sub ConfigClose() Implements LabTech.Interfaces.ITabs.ConfigClose

    End Sub
    'Client
    Function ClientInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.ClientInit

    End Function
    ''' <summary>
    ''' The ID arguments of the Close routines are ignored.
    ''' </summary>
    Sub ClientClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.ClientClose

    End Sub
    'Location
    Function LocationInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.LocationInit

    End Function
    Sub LocationClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.LocationClose

    End Sub
    'Computer
    Function ComputerInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.ComputerInit

    End Function
    Sub ComputerClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.ComputerClose

    End Sub
    'Device
    Function DeviceInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.DeviceInit

    End Function
    Sub DeviceClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.DeviceClose

    End Sub
    'Group
    Function GroupInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.GroupInit

    End Function
    Sub GroupClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.GroupClose

    End Sub
    'Ticket
    Function TicketInit(ByVal ID As Integer) As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.TicketInit

    End Function
    Sub TicketClose(ByVal ID As Integer) Implements LabTech.Interfaces.ITabs.TicketClose

    End Sub
    'Search
    Function SearchInit() As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.SearchInit

    End Function
    Sub SearchClose() Implements LabTech.Interfaces.ITabs.SearchClose

    End Sub
    'Alerts
    Function AlertsInit() As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.AlertsInit

    End Function
    Sub AlertsClose() Implements LabTech.Interfaces.ITabs.AlertsClose

    End Sub
    'Monitors
    Function MonitorsInit() As System.Windows.Forms.TabPage Implements LabTech.Interfaces.ITabs.MonitorsInit

    End Function
    ''' <summary>
    ''' The last Close routine is empty as well, so opening or closing any context does nothing in
    ''' this class.
    ''' </summary>
    Sub MonitorsClose() Implements LabTech.Interfaces.ITabs.MonitorsClose

    End Sub

End Class
