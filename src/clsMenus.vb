Imports LabTech.Interfaces
Imports System.Windows.Forms

''' <summary>
''' Adds one View menu entry that opens frmOD, and keeps the last opened form in F so Decommision
''' can close it.
''' </summary>
Public Class clsMenus
    Implements IMenu

    ' Our control center stuff
    Private objHost As IControlCenter

    ' Our config form object
    Private F As frmOD

    ' This is so we can identify our plugin
    Public ReadOnly Property Name() As String Implements LabTech.Interfaces.IMenu.Name
        Get
            Return "Operators Dashboard Menu v" & CStr(1.1)
        End Get
    End Property

    ' These routines are required for IMenu
    Public Function CreateMainMenu() As System.Windows.Forms.MenuItem() Implements LabTech.Interfaces.IMenu.CreateMainMenu
        ' No main menu items are supplied.
        Return Nothing
    End Function

    Public Function CreateToolsMenu() As System.Windows.Forms.MenuItem() Implements LabTech.Interfaces.IMenu.CreateToolsMenu
        ' No tools menu items are supplied.
        Return Nothing
    End Function

    Public Function CreateViewMenu() As System.Windows.Forms.MenuItem() Implements LabTech.Interfaces.IMenu.CreateViewMenu
        ' Dim menuItems(0) declares an upper bound of 0, so the array holds exactly one item.
        Dim menuItems(0) As MenuItem
        Dim menuItemTop As MenuItem

        ' Clicking the entry calls ShowApprovalForm, with the menu item as sender.
        menuItemTop = New MenuItem("Operators Dashboard", New EventHandler(AddressOf ShowApprovalForm))
        menuItems(0) = menuItemTop

        Return menuItems
    End Function

    Public Sub Decommision() Implements LabTech.Interfaces.IMenu.Decommision
        ' If our form is loaded, unload it
        If (Not F Is Nothing) AndAlso (Not F.IsDisposed) Then
            ' The guard skips a form that was never opened or has already been disposed, for
            ' example after the user closed it.
            F.Close()
            F.Dispose()
        End If

        objHost = Nothing
    End Sub

    Public Sub Initialize(ByVal Host As LabTech.Interfaces.IControlCenter) Implements LabTech.Interfaces.IMenu.Initialize
        objHost = Host
    End Sub

    Public Sub ShowApprovalForm(ByVal sender As Object, ByVal e As EventArgs)
        ' Every click creates a new form and overwrites F, so Decommision reaches only the most
        ' recently opened one.
        F = New frmOD
        ' The host is handed over before Show, so it is already set when the form's Load event
        ' runs.
        F.mobjHost = objHost
        F.Show()
        F.Visible = True
    End Sub

End Class
