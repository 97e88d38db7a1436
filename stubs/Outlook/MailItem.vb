' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a folder of .eml files; not the real interop assembly.
' A mail is one .eml file; its MimeKit message is the only copy of its contents.

Public MustInherit Class _MailItem
    ' The one parsed message behind this item; every property reads and writes it.
    Public Property Message As MimeMessage
    ' The .eml file; "" until a new item is first saved. The Redemption stand-in changes it on Move.
    Public Property FilePath As String = ""
    ' Where a new item goes on its first Save.
    Friend DraftsPath As String = ""

    Public Property Subject As String
        Get
            Return If(Message.Subject, "")
        End Get
        Set(value As String)
            Message.Subject = value
        End Set
    End Property

    ' The plain text part; a mail with only HTML gives that text without its tags, as Outlook does.
    Public Property Body As String
        Get
            Dim part = FindBodyPart("plain")
            If part IsNot Nothing Then Return part.Text
            Dim html = HTMLBody
            html = Regex.Replace(html, "<(script|style)[\s\S]*?</\1\s*>", "", RegexOptions.IgnoreCase)
            Return Net.WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", ""))
        End Get
        Set(value As String)
            SetBodyPart("plain", value)
        End Set
    End Property

    Public Property HTMLBody As String
        Get
            Dim part = FindBodyPart("html")
            If part Is Nothing Then Return ""
            Return part.Text
        End Get
        Set(value As String)
            SetBodyPart("html", value)
        End Set
    End Property

    ' The To addresses as a comma list.
    Public Property [To] As String
        Get
            Return String.Join(", ", Message.To.Mailboxes.Select(Function(m) m.Address))
        End Get
        Set(value As String)
            Message.To.Clear()
            If Not String.IsNullOrWhiteSpace(value) Then Message.To.AddRange(InternetAddressList.Parse(value.Replace(";", ",")))
        End Set
    End Property

    Public ReadOnly Property SenderEmailAddress As String
        Get
            Dim sender = Message.From.Mailboxes.FirstOrDefault()
            If sender Is Nothing Then Return ""
            Return If(sender.Address, "")
        End Get
    End Property

    Public ReadOnly Property ReceivedByName As String
        Get
            Dim receiver = Message.To.Mailboxes.FirstOrDefault()
            If receiver Is Nothing Then Return ""
            If Not String.IsNullOrEmpty(receiver.Name) Then Return receiver.Name
            Return If(receiver.Address, "")
        End Get
    End Property

    ' The Date header in local time; without one, 1 Jan 4501, Outlook's "no date".
    Public ReadOnly Property ReceivedTime As Date
        Get
            If Message.Headers.Contains(HeaderId.Date) Then Return Message.Date.LocalDateTime
            Return #1/1/4501#
        End Get
    End Property

    Public ReadOnly Property Recipients As Recipients
        Get
            Return New Recipients(Message)
        End Get
    End Property

    Public ReadOnly Property Attachments As Attachments
        Get
            Return New Attachments(Me)
        End Get
    End Property

    Public ReadOnly Property UserProperties As UserProperties
        Get
            Return New UserProperties(Message)
        End Get
    End Property

    Public ReadOnly Property PropertyAccessor As PropertyAccessor
        Get
            Return New PropertyAccessor(Message)
        End Get
    End Property

    ' Writes the .eml; a new item gets a new file in Drafts. A mail whose file is gone was deleted.
    Public Sub Save()
        If FilePath = "" Then
            If DraftsPath = "" Then Throw New InvalidOperationException("This item has no folder to be saved in.")
            FilePath = Path.Combine(DraftsPath, Date.Now.ToString("yyyyMMdd-HHmmss-") & Guid.NewGuid().ToString("N").Substring(0, 8) & ".eml")
        ElseIf Not File.Exists(FilePath) Then
            Throw New InvalidOperationException("The item has been moved or deleted.")
        End If
        Message.WriteTo(FilePath)
    End Sub

    ' A plain window with To, Subject, the body and the attachment names.
    Public Sub Display(Optional modal As Object = False)
        Dim names As New List(Of String)
        For Each att As Attachment In Attachments
            names.Add(att.DisplayName)
        Next
        Dim form As New Form With {.Text = If(Subject = "", "Untitled - Message", Subject), .Width = 640, .Height = 480}
        Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
        box.Text = "To: " & [To] & vbCrLf & "Subject: " & Subject & vbCrLf & "Attachments: " & String.Join("; ", names) &
                   vbCrLf & vbCrLf & Body.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Dim closeButton As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        form.Controls.Add(box)
        form.Controls.Add(closeButton)
        form.AcceptButton = closeButton
        form.ActiveControl = closeButton
        If CBool(modal) Then
            form.ShowDialog()
            form.Dispose()
        Else
            form.Show()
        End If
    End Sub

    ' A body part is an inline text/plain or text/html part; any other part is an attachment.
    Public Shared Function IsAttachmentPart(entity As MimeEntity) As Boolean
        Return entity.IsAttachment OrElse Not TypeOf entity Is TextPart OrElse Not String.IsNullOrEmpty(CType(entity, TextPart).FileName)
    End Function

    Private Function FindBodyPart(subtype As String) As TextPart
        For Each entity In Message.BodyParts
            If Not IsAttachmentPart(entity) AndAlso entity.ContentType.IsMimeType("text", subtype) Then Return entity
        Next
        Return Nothing
    End Function

    ' Changes the text of the plain or html part, adding that part when the mail has none.
    Private Sub SetBodyPart(subtype As String, text As String)
        Dim part = FindBodyPart(subtype)
        If part IsNot Nothing Then
            part.Text = If(text, "")
            Return
        End If
        part = New TextPart(subtype) With {.Text = If(text, "")}
        Dim other = FindBodyPart(If(subtype = "plain", "html", "plain"))
        If other Is Nothing Then
            If Message.Body Is Nothing Then
                Message.Body = part
            ElseIf TypeOf Message.Body Is Multipart Then
                CType(Message.Body, Multipart).Insert(0, part)
            Else
                Dim mixed As New Multipart("mixed")
                mixed.Add(part)
                mixed.Add(Message.Body)
                Message.Body = mixed
            End If
            Return
        End If
        ' Plain and html side by side in a multipart/alternative, plain first.
        Dim parent = FindParent(Message.Body, other)
        Dim alternative As Multipart
        If parent IsNot Nothing AndAlso parent.ContentType.IsMimeType("multipart", "alternative") Then
            alternative = parent
        Else
            alternative = New Multipart("alternative")
            If parent Is Nothing Then
                Message.Body = alternative
            Else
                parent(parent.IndexOf(other)) = alternative
            End If
            alternative.Add(other)
        End If
        If subtype = "plain" Then alternative.Insert(0, part) Else alternative.Add(part)
    End Sub

    ' The multipart that directly holds entity, or Nothing when entity is the body itself.
    Public Shared Function FindParent(root As MimeEntity, entity As MimeEntity) As Multipart
        Dim multi = TryCast(root, Multipart)
        If multi Is Nothing Then Return Nothing
        If multi.Contains(entity) Then Return multi
        For Each child In multi
            Dim found = FindParent(child, entity)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Class

Public Class MailItem
    Inherits _MailItem

    ' Loads an existing mail.
    Public Sub New(emlPath As String)
        FilePath = Path.GetFullPath(emlPath)
        Message = MimeMessage.Load(FilePath)
    End Sub

    ' A new mail with no file yet (Application.CreateItem).
    Friend Sub New()
        Message = New MimeMessage()
    End Sub
End Class

Public Class Recipients
    Implements IEnumerable

    Private ReadOnly list As New List(Of Recipient)

    Friend Sub New(message As MimeMessage)
        For Each m In message.To.Mailboxes.Concat(message.Cc.Mailboxes).Concat(message.Bcc.Mailboxes)
            list.Add(New Recipient(If(m.Address, "")))
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class Recipient
    Friend Sub New(address As String)
        Me.Address = address
    End Sub

    Public ReadOnly Property Address As String
End Class

' User properties live in the .eml as headers named after the property.
Public Class UserProperties
    Private ReadOnly message As MimeMessage

    Friend Sub New(message As MimeMessage)
        Me.message = message
    End Sub

    Public Function Find(name As String) As UserProperty
        If Not message.Headers.Contains(name) Then Return Nothing
        Return New UserProperty(message, name)
    End Function

    ' An existing property of that name is given back as it is.
    Public Function Add(name As String, type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
        If Not message.Headers.Contains(name) Then message.Headers.Add(name, "")
        Return New UserProperty(message, name)
    End Function
End Class

Public Class UserProperty
    Private ReadOnly message As MimeMessage
    Private ReadOnly name As String

    Friend Sub New(message As MimeMessage, name As String)
        Me.message = message
        Me.name = name
    End Sub

    Public Property Value As Object
        Get
            Return If(message.Headers(name), "")
        End Get
        Set(value As Object)
            message.Headers(name) = If(value Is Nothing, "", CStr(value))
        End Set
    End Property
End Class

Public Class PropertyAccessor
    Private Const InternetMessageId As String = "http://schemas.microsoft.com/mapi/proptag/0x1035001E"
    Private ReadOnly message As MimeMessage

    Friend Sub New(message As MimeMessage)
        Me.message = message
    End Sub

    ' Only the internet message id is known; Outlook shows it in angle brackets.
    Public Function GetProperty(schemaName As String) As Object
        If Not String.Equals(schemaName, InternetMessageId, StringComparison.OrdinalIgnoreCase) Then
            Throw New System.Runtime.InteropServices.COMException("The property """ & schemaName & """ is unknown or cannot be found.")
        End If
        If String.IsNullOrEmpty(message.MessageId) Then Return ""
        Return "<" & message.MessageId & ">"
    End Function
End Class
