' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a folder of .eml files; not the real interop assembly.
' Folders are directories of the store, their Items the .eml files in them.

Public MustInherit Class MAPIFolder
    Private ReadOnly folderPath As String

    Protected Sub New(directory As String)
        folderPath = Path.GetFullPath(directory).TrimEnd(Path.DirectorySeparatorChar)
        If Not IO.Directory.Exists(folderPath) Then Throw New DirectoryNotFoundException("No such folder: " & folderPath)
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(folderPath)
        End Get
    End Property

    ' The full directory path, so two objects for one folder have the same EntryID.
    Public ReadOnly Property EntryID As String
        Get
            Return folderPath
        End Get
    End Property

    ' The mails in the folder right now, by file name.
    Public ReadOnly Property Items As Items
        Get
            Dim files = IO.Directory.GetFiles(folderPath, "*.eml")
            Array.Sort(files, StringComparer.Ordinal)
            Return New Items(files)
        End Get
    End Property

    Public ReadOnly Property Folders As Folders
        Get
            Return New Folders(folderPath)
        End Get
    End Property
End Class

Public Class Folder
    Inherits MAPIFolder

    Public Sub New(directory As String)
        MyBase.New(directory)
    End Sub
End Class

Public Class Folders
    Implements IEnumerable

    Private ReadOnly list As New List(Of Folder)

    Friend Sub New(parentPath As String)
        Dim dirs = Directory.GetDirectories(parentPath)
        Array.Sort(dirs, StringComparer.Ordinal)
        For Each d In dirs
            list.Add(New Folder(d))
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class Items
    Private ReadOnly files As String()
    Private ReadOnly loaded As MailItem()

    Friend Sub New(files As String())
        Me.files = files
        ReDim loaded(files.Length - 1)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return files.Length
        End Get
    End Property

    ' 1-based; each mail is read from its file the first time it is asked for.
    Default Public ReadOnly Property Item(index As Integer) As Object
        Get
            If index < 1 OrElse index > files.Length Then Throw New IndexOutOfRangeException("Array index out of bounds.")
            If loaded(index - 1) Is Nothing Then loaded(index - 1) = New MailItem(files(index - 1))
            Return loaded(index - 1)
        End Get
    End Property
End Class

Public Class Selection
    Private ReadOnly list As List(Of Object)

    Public Sub New(items As IEnumerable(Of Object))
        list = New List(Of Object)(items)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    ' 1-based.
    Default Public ReadOnly Property Item(index As Integer) As Object
        Get
            If index < 1 OrElse index > list.Count Then Throw New IndexOutOfRangeException("Array index out of bounds.")
            Return list(index - 1)
        End Get
    End Property
End Class
