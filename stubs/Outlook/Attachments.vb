' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a folder of .eml files; not the real interop assembly.
' A mail's attachments: the MIME parts that are not its text or html body.

Public Class Attachments
    Implements IEnumerable

    Private ReadOnly mail As _MailItem

    Friend Sub New(mail As _MailItem)
        Me.mail = mail
    End Sub

    Private Function List() As List(Of Attachment)
        Dim result As New List(Of Attachment)
        For Each entity In mail.Message.BodyParts
            If _MailItem.IsAttachmentPart(entity) Then result.Add(New Attachment(entity))
        Next
        Return result
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return List().Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List().GetEnumerator()
    End Function

    ' Source is a file path, or another mail that is attached whole as message/rfc822.
    ' Position is accepted and ignored.
    Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
        Dim entity As MimeEntity
        Dim otherMail = TryCast(Source, _MailItem)
        If otherMail IsNot Nothing Then
            ' A copy, so later changes to the other mail do not show here.
            Dim copy As New MemoryStream()
            otherMail.Message.WriteTo(copy)
            copy.Position = 0
            Dim name As String = If(DisplayName Is Nothing, otherMail.Subject, CStr(DisplayName))
            Dim part As New MessagePart("rfc822") With {.Message = MimeMessage.Load(copy)}
            part.ContentDisposition = New ContentDisposition(ContentDisposition.Attachment) With {.FileName = name & ".eml"}
            part.Headers(HeaderId.ContentDescription) = name
            entity = part
        Else
            Dim filePath = CStr(Source)
            Dim part As New MimePart(MimeTypes.GetMimeType(filePath)) With {
                .Content = New MimeContent(New MemoryStream(File.ReadAllBytes(filePath))),
                .ContentDisposition = New ContentDisposition(ContentDisposition.Attachment),
                .ContentTransferEncoding = ContentEncoding.Base64,
                .FileName = Path.GetFileName(filePath)}
            If DisplayName IsNot Nothing Then part.Headers(HeaderId.ContentDescription) = CStr(DisplayName)
            entity = part
        End If

        ' Attachments go in a multipart/mixed at the top; a single-part body gets wrapped in one.
        Dim body = mail.Message.Body
        If body Is Nothing Then
            mail.Message.Body = New Multipart("mixed") From {entity}
        ElseIf body.ContentType.IsMimeType("multipart", "mixed") Then
            CType(body, Multipart).Add(entity)
        Else
            mail.Message.Body = New Multipart("mixed") From {body, entity}
        End If
        Return New Attachment(entity)
    End Function
End Class

Public Class Attachment
    Private ReadOnly entity As MimeEntity

    Friend Sub New(entity As MimeEntity)
        Me.entity = entity
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Dim part = TryCast(entity, MimePart)
            If part IsNot Nothing Then Return If(part.FileName, "")
            If entity.ContentDisposition IsNot Nothing AndAlso Not String.IsNullOrEmpty(entity.ContentDisposition.FileName) Then Return entity.ContentDisposition.FileName
            Dim inner = TryCast(entity, MessagePart)
            If inner IsNot Nothing AndAlso inner.Message IsNot Nothing Then Return If(inner.Message.Subject, "") & ".eml"
            Return ""
        End Get
    End Property

    ' The name given when attaching (kept as Content-Description), else the file name.
    Public ReadOnly Property DisplayName As String
        Get
            Dim description = entity.Headers(HeaderId.ContentDescription)
            If Not String.IsNullOrEmpty(description) Then Return description
            Return FileName
        End Get
    End Property

    Public ReadOnly Property Type As OlAttachmentType
        Get
            If TypeOf entity Is MessagePart Then Return OlAttachmentType.olEmbeddeditem
            Return OlAttachmentType.olByValue
        End Get
    End Property
End Class
