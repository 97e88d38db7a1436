' Stand-in for Redemption (RDO) working on the Outlook stand-in's store; not the real Redemption library.
' A mail and its attachments, worked on through the Outlook stand-in's MailItem and its MimeKit message.

Public Interface IRDOMail
    ReadOnly Property Attachments As IEnumerable(Of IRDOAttachment)
    Sub Move(folder As Object)
    Sub Delete(Optional flags As Object = Nothing)
    Sub Save()
End Interface

Public Class RDOMail
    Implements IRDOMail

    Private ReadOnly mail As Outlook._MailItem

    Friend Sub New(mail As Outlook._MailItem)
        Me.mail = mail
    End Sub

    ' The parts Outlook lists as attachments: every part but the inline text and html body.
    Public ReadOnly Property Attachments As IEnumerable(Of IRDOAttachment) Implements IRDOMail.Attachments
        Get
            Dim list As New List(Of IRDOAttachment)
            For Each entity In mail.Message.BodyParts
                If Outlook._MailItem.IsAttachmentPart(entity) Then list.Add(New RDOAttachment(mail, entity))
            Next
            Return list
        End Get
    End Property

    ' Moves the .eml into the folder; the MailItem follows it.
    Public Sub Move(folder As Object) Implements IRDOMail.Move
        Dim target = CType(folder, RDOFolder).EntryID
        Dim name = Path.GetFileName(mail.FilePath)
        Dim newPath = Path.Combine(target, name)
        Dim n = 1
        Do While File.Exists(newPath)
            newPath = Path.Combine(target, Path.GetFileNameWithoutExtension(name) & "-" & n & ".eml")
            n += 1
        Loop
        File.Move(mail.FilePath, newPath)
        mail.FilePath = newPath
    End Sub

    ' Removes the .eml; the MailItem's later Save then fails, as for a deleted Outlook item.
    Public Sub Delete(Optional flags As Object = Nothing) Implements IRDOMail.Delete
        If mail.FilePath <> "" Then File.Delete(mail.FilePath)
    End Sub

    Public Sub Save() Implements IRDOMail.Save
        mail.Save()
    End Sub
End Class

Public Interface IRDOAttachment
    ReadOnly Property FileName As String
    ReadOnly Property Type As rdoAttachmentType
    ReadOnly Property AsArray As Object
    ReadOnly Property AsText As String
    Sub Delete()
End Interface

Public Class RDOAttachment
    Implements IRDOAttachment

    Private ReadOnly mail As Outlook._MailItem
    Private ReadOnly entity As MimeEntity

    Friend Sub New(mail As Outlook._MailItem, entity As MimeEntity)
        Me.mail = mail
        Me.entity = entity
    End Sub

    Public ReadOnly Property FileName As String Implements IRDOAttachment.FileName
        Get
            Dim part = TryCast(entity, MimePart)
            If part IsNot Nothing Then Return If(part.FileName, "")
            If entity.ContentDisposition IsNot Nothing AndAlso Not String.IsNullOrEmpty(entity.ContentDisposition.FileName) Then Return entity.ContentDisposition.FileName
            Return ""
        End Get
    End Property

    Public ReadOnly Property Type As rdoAttachmentType Implements IRDOAttachment.Type
        Get
            If TypeOf entity Is MessagePart Then Return rdoAttachmentType.olEmbeddeditem
            Return rdoAttachmentType.olByValue
        End Get
    End Property

    ' The decoded bytes: a file's content, or a whole attached message.
    Public ReadOnly Property AsArray As Object Implements IRDOAttachment.AsArray
        Get
            Dim bytes As New MemoryStream()
            If TypeOf entity Is MessagePart Then
                CType(entity, MessagePart).Message.WriteTo(bytes)
            Else
                CType(entity, MimePart).Content.DecodeTo(bytes)
            End If
            Return bytes.ToArray()
        End Get
    End Property

    ' The same bytes, one character per byte (Latin-1).
    Public ReadOnly Property AsText As String Implements IRDOAttachment.AsText
        Get
            Return Encoding.GetEncoding(28591).GetString(CType(AsArray, Byte()))
        End Get
    End Property

    ' Takes the part out of the message; Save on the mail writes that.
    Public Sub Delete() Implements IRDOAttachment.Delete
        Dim parent = Outlook._MailItem.FindParent(mail.Message.Body, entity)
        If parent IsNot Nothing Then
            parent.Remove(entity)
        ElseIf mail.Message.Body Is entity Then
            mail.Message.Body = New TextPart("plain") With {.Text = ""}
        End If
    End Sub
End Class
