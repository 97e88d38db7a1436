' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a folder of .eml files; not the real interop assembly.
' The application, its session (NameSpace) and its one explorer window.

Public MustInherit Class _Application
    Private ReadOnly storeNamespace As [NameSpace]
    Private ReadOnly theExplorer As Explorer

    ' Raised by Quit; the host closes when it sees it.
    Public Event QuitRequested As EventHandler

    Protected Sub New(storePath As String)
        Directory.CreateDirectory(storePath)
        For Each name In {"Inbox", "Sent Items", "Deleted Items", "Drafts"}
            Directory.CreateDirectory(Path.Combine(storePath, name))
        Next
        storeNamespace = New [NameSpace](storePath)
        theExplorer = New Explorer(storeNamespace.GetDefaultFolder(OlDefaultFolders.olFolderInbox))
    End Sub

    Public Function ActiveExplorer() As Explorer
        Return theExplorer
    End Function

    Public ReadOnly Property Session As [NameSpace]
        Get
            Return storeNamespace
        End Get
    End Property

    ' Outlook only knows "MAPI"; the argument is not checked.
    Public Function GetNamespace(type As String) As [NameSpace]
        Return storeNamespace
    End Function

    ' A new, unsaved mail; its first Save puts it in Drafts.
    Public Function CreateItem(type As OlItemType) As Object
        If type <> OlItemType.olMailItem Then Throw New ArgumentException("Only olMailItem can be created.")
        Dim mail As New MailItem()
        mail.DraftsPath = storeNamespace.GetDefaultFolder(OlDefaultFolders.olFolderDrafts).EntryID
        Return mail
    End Function

    Public Sub Quit()
        RaiseEvent QuitRequested(Me, EventArgs.Empty)
    End Sub
End Class

Public Class Application
    Inherits _Application

    ' The Application made last; the Redemption stand-in logs on to its store.
    Public Shared Property Running As Application

    Public Sub New(storePath As String)
        MyBase.New(storePath)
        Running = Me
    End Sub
End Class

Public Class [NameSpace]
    Private ReadOnly storePath As String

    Friend Sub New(storePath As String)
        Me.storePath = Path.GetFullPath(storePath)
    End Sub

    Public Function GetDefaultFolder(folder As OlDefaultFolders) As MAPIFolder
        Dim name As String
        Select Case folder
            Case OlDefaultFolders.olFolderInbox : name = "Inbox"
            Case OlDefaultFolders.olFolderSentMail : name = "Sent Items"
            Case OlDefaultFolders.olFolderDeletedItems : name = "Deleted Items"
            Case OlDefaultFolders.olFolderDrafts : name = "Drafts"
            Case Else : Throw New ArgumentException("No such default folder: " & folder.ToString())
        End Select
        Return New Folder(Path.Combine(storePath, name))
    End Function

    ' What Redemption takes to share this session: the session itself.
    Public ReadOnly Property MAPIOBJECT As Object
        Get
            Return Me
        End Get
    End Property

    ' The store's top-level folders.
    Public ReadOnly Property Folders As Folders
        Get
            Return New Folders(storePath)
        End Get
    End Property
End Class

Public Class Explorer
    Friend Sub New(startFolder As MAPIFolder)
        CurrentFolder = startFolder
        Selection = New Selection(New Object() {})
    End Sub

    ' The host window sets both when the user picks a folder and mails.
    Public Property CurrentFolder As MAPIFolder
    Public Property Selection As Selection
End Class
