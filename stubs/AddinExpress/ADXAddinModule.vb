' Stand-in for Add-in Express (AddinExpress.MSO): the add-in module and its Outlook events; not the real library.

Public Enum ADXOfficeHostApp
    ohaNone = 0
    ohaOutlook = 4
End Enum

''' <summary>
''' The add-in module. The host calls OnConnection, OnStartupComplete and OnBeginShutdown, as
''' Office calls a COM add-in.
''' </summary>
Public Class ADXAddinModule
    Inherits Component

    ''' <summary>Where Outlook looks for the add-ins of the current user.</summary>
    Public Const AddinsKey As String = "Software\Microsoft\Office\Outlook\Addins"

    Public Shared Property CurrentInstance As ADXAddinModule
    Public Property HostApplication As Object
    Public Property AddinName As String
    Public Property SupportedApps As ADXOfficeHostApp

    Public Event AddinStartupComplete(sender As Object, e As EventArgs)
    Public Event AddinBeginShutdown(sender As Object, e As EventArgs)

    Public Overridable Function GetContainer() As IContainer
        Return Nothing
    End Function

    Public Overridable Sub UninstallControls()
    End Sub

    Public Sub OnConnection(application As Object)
        HostApplication = application
        CurrentInstance = Me
    End Sub

    Public Sub OnStartupComplete()
        RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
    End Sub

    Public Sub OnBeginShutdown()
        RaiseEvent AddinBeginShutdown(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Records the module as an Outlook add-in of the current user that loads at start: its ProgId
    ''' names the key, which holds its name and where its assembly is.
    ''' </summary>
    Public Shared Sub ADXRegister(t As Type)
        Using addin As ADXAddinModule = CType(Activator.CreateInstance(t), ADXAddinModule),
              key As RegistryKey = Registry.CurrentUser.CreateSubKey(AddinsKey & "\" & ProgIdOf(t))
            key.SetValue("FriendlyName", addin.AddinName)
            key.SetValue("LoadBehavior", 3)
            key.SetValue("CodeBase", t.Assembly.Location)
        End Using
    End Sub

    Public Shared Sub ADXUnregister(t As Type)
        Registry.CurrentUser.DeleteSubKeyTree(AddinsKey & "\" & ProgIdOf(t), False)
    End Sub

    Public Shared Function ProgIdOf(t As Type) As String
        Dim progId = CType(Attribute.GetCustomAttribute(t, GetType(ProgIdAttribute)), ProgIdAttribute)
        Return If(progId Is Nothing, t.FullName, progId.Value)
    End Function
End Class

Public Class ADXOlItemSendEventArgs
    Inherits EventArgs
End Class

''' <summary>Outlook's application events, raised by the host.</summary>
Public Class ADXOutlookAppEvents
    Inherits Component

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Event Startup(sender As Object, e As EventArgs)
    Public Event Quit(sender As Object, e As EventArgs)
    Public Event ExplorerSelectionChange(sender As Object, explorer As Object)
    Public Event ItemLoad(sender As Object, item As Object)
    Public Event ItemSend(sender As Object, e As ADXOlItemSendEventArgs)
    Public Event InspectorActivate(sender As Object, inspector As Object, folderName As String)
    Public Event InspectorClose(sender As Object, inspector As Object, folderName As String)

    Public Sub OnStartup()
        RaiseEvent Startup(Me, EventArgs.Empty)
    End Sub

    Public Sub OnQuit()
        RaiseEvent Quit(Me, EventArgs.Empty)
    End Sub

    Public Sub OnExplorerSelectionChange(explorer As Object)
        RaiseEvent ExplorerSelectionChange(Me, explorer)
    End Sub
End Class
