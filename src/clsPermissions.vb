Option Strict Off
Option Explicit On

Imports LabTech.Interfaces

Public Class clsPermissions
    Implements IPermissions

    ' Our control center stuff
    Private objHost As IControlCenter

    ' The objects
    Private Sub DoInitialSetup()
        Try
            Dim existingTable As String

            existingTable = objHost.GetSQL("SHOW TABLES LIKE 'plugin_operators_dashboard';")

            If Not existingTable Is Nothing AndAlso existingTable = "-9999" Then
                Dim strSQL As String
                strSQL = "CREATE TABLE `plugin_operators_dashboard` (  `id` int(11) NOT NULL AUTO_INCREMENT,  `Title` varchar(50) NOT NULL,  `ValueQuery` text NOT NULL,  `ViewQuery` text NOT NULL,  `BackgroundColor` varchar(7) NOT NULL DEFAULT '#FFFFFF',  `Enabled` tinyint(1) NOT NULL DEFAULT '1',  PRIMARY KEY (`id`)) ENGINE=InnoDB AUTO_INCREMENT=14 DEFAULT CHARSET=utf8"
                objHost.SetSQL(strSQL)
            End If
        Catch Err As Exception
            objHost.LogMessage("DoInitialSetup Error:" & Err.Message)
        End Try
    End Sub

    ' This is so we can identify our plugin
    Public ReadOnly Property Name() As String Implements LabTech.Interfaces.IPermissions.Name
        Get
            Return "Operators Dashboard Permissions v" & CStr(1.1)
        End Get
    End Property

    ' This function should always return the permissions for your plugin
    Public Function GetPermissionSet(ByVal UserID As Integer, ByVal IsSuperAdmin As Boolean, ByVal UserClasses As String) As System.Collections.Hashtable Implements LabTech.Interfaces.IPermissions.GetPermissionSet
        Dim objTable As New Hashtable

        Try
            ' Normally you'd check some data in the database before doing this
            ' We fake this by just assuming this user needs to see our permissions
            objTable.Add("plugin_operators_dashboard", "SELECT,INSERT,UPDATE,DELETE")
        Catch Err As Exception
            objHost.LogMessage("GetPermissionSet Error:" & Err.Message)
        End Try

        Return objTable
    End Function

    ' This is used to initialize the plugin.
    Public Sub Initialize(ByVal Host As LabTech.Interfaces.IControlCenter) Implements LabTech.Interfaces.IPermissions.Initialize
        objHost = Host
        Call DoInitialSetup()
    End Sub

    ' This is used when your plugin is unloaded (optional)
    Public Sub Decommision() Implements LabTech.Interfaces.IPermissions.Decommision
        objHost = Nothing
    End Sub

End Class
