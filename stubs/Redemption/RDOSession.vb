' Stand-in for Redemption (RDO) working on the Outlook stand-in's store; not the real Redemption library.
' The session and folders: folders are the store's directories, found through the running Outlook stand-in.

Public Interface IRDOSession
    Sub Logon()
    Sub Logoff()
    Property MAPIOBJECT As Object
    Function GetDefaultFolder(folder As rdoDefaultFolders) As RDOFolder
    Function GetFolderFromID(id As String, Optional storeID As Object = Nothing, Optional flags As Object = Nothing) As RDOFolder
    Function GetRDOObjectFromOutlookObject(obj As Object) As Object
End Interface

<ProgId("Redemption.RDOSession")>
Public Class RDOSession
    Implements IRDOSession

    ' The running Outlook's session while logged on.
    Private outlookSession As Outlook.NameSpace

    Public Sub Logon() Implements IRDOSession.Logon
        If Outlook.Application.Running Is Nothing Then Throw New COMException("Outlook is not running.")
        outlookSession = Outlook.Application.Running.Session
    End Sub

    ' Folders and mails already handed out keep working.
    Public Sub Logoff() Implements IRDOSession.Logoff
        outlookSession = Nothing
    End Sub

    ' Outlook's session; setting one logs on to it.
    Public Property MAPIOBJECT As Object Implements IRDOSession.MAPIOBJECT
        Get
            Return outlookSession
        End Get
        Set(value As Object)
            If value IsNot Nothing AndAlso Not TypeOf value Is Outlook.NameSpace Then Throw New ArgumentException("MAPIOBJECT must be an Outlook session.")
            outlookSession = value
        End Set
    End Property

    Public Function GetDefaultFolder(folder As rdoDefaultFolders) As RDOFolder Implements IRDOSession.GetDefaultFolder
        If outlookSession Is Nothing Then Throw New COMException("Not logged on.")
        Return New RDOFolder(outlookSession.GetDefaultFolder(CType(folder, Outlook.OlDefaultFolders)).EntryID)
    End Function

    ' An EntryID is the folder's directory path.
    Public Function GetFolderFromID(id As String, Optional storeID As Object = Nothing, Optional flags As Object = Nothing) As RDOFolder Implements IRDOSession.GetFolderFromID
        If outlookSession Is Nothing Then Throw New COMException("Not logged on.")
        If String.IsNullOrEmpty(id) OrElse Not Directory.Exists(id) Then Throw New COMException("No folder has the EntryID " & id)
        Return New RDOFolder(id)
    End Function

    ' The Redemption view of an Outlook mail, working on that very MailItem.
    Public Function GetRDOObjectFromOutlookObject(obj As Object) As Object Implements IRDOSession.GetRDOObjectFromOutlookObject
        Dim mail = TryCast(obj, Outlook._MailItem)
        If mail Is Nothing Then Throw New ArgumentException("Only Outlook mail items are supported.")
        Return New RDOMail(mail)
    End Function
End Class

Public Class RDOFolder
    Private ReadOnly folderPath As String

    Friend Sub New(directory As String)
        folderPath = Path.GetFullPath(directory).TrimEnd(Path.DirectorySeparatorChar)
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(folderPath)
        End Get
    End Property

    ' The directory path, the same as the Outlook stand-in's EntryID.
    Public ReadOnly Property EntryID As String
        Get
            Return folderPath
        End Get
    End Property

    Public ReadOnly Property Folders As RDOFolders
        Get
            Return New RDOFolders(folderPath)
        End Get
    End Property
End Class

Public Class RDOFolders
    Private ReadOnly parentPath As String

    Friend Sub New(parentPath As String)
        Me.parentPath = parentPath
    End Sub

    ' Makes the sub-folder; one that exists already is an error.
    Public Function Add(name As String) As RDOFolder
        Dim newPath = Path.Combine(parentPath, name)
        If Directory.Exists(newPath) Then Throw New COMException("A folder named " & name & " already exists.")
        Directory.CreateDirectory(newPath)
        Return New RDOFolder(newPath)
    End Function

    Default Public ReadOnly Property Item(name As String) As RDOFolder
        Get
            Dim folderPath = Path.Combine(parentPath, name)
            If Not Directory.Exists(folderPath) Then Throw New COMException("No folder named " & name)
            Return New RDOFolder(folderPath)
        End Get
    End Property
End Class
