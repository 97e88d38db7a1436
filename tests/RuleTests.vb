''' <summary>The rules the add-in's commands rest on: what a scan finds, what it skips, and what it does with a find.</summary>
Public Class RuleTests
    ''' <summary>
    ''' One shared encoding for building attachment bytes from text and for reading zip bytes as a
    ''' string.
    ''' </summary>
    Private Shared ReadOnly Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)

    ''' <summary>A RAR 4 archive start: marker, archive header, file header, then the ASCII name.</summary>
    Private Shared Function Rar(name As String) As Byte()
        ' The buffer is 400 bytes, zero beyond the copied header, with the name written from
        ' offset 40.
        Dim bytes(399) As Byte
        Dim head As Byte() = {&H52, &H61, &H72, &H21, &H1A, &H7, &H0, &HCF, &H90, &H73, &H0, &H0, &HD, &H0, &H0, &H0, &H0, &H0, &H0, &H0,
                              &H11, &H22, &H74, &H0, &H80, &H2C, &H0}
        head.CopyTo(bytes, 0)
        Latin1.GetBytes(name).CopyTo(bytes, 40)
        Return bytes
    End Function

    ''' <summary>A 7z archive of even length whose header at the end names the file in UTF-16LE from an even index.</summary>
    Private Shared Function SevenZip(name As String) As Byte()
        ' 512 bytes, zero except the 8-byte signature at the start and the name from offset 448.
        ' The name takes two bytes per character, so "payload.exe" fills 22 bytes and ends at 470.
        Dim bytes(511) As Byte
        Dim head As Byte() = {&H37, &H7A, &HBC, &HAF, &H27, &H1C, &H0, &H4}
        head.CopyTo(bytes, 0)
        System.Text.Encoding.Unicode.GetBytes(name).CopyTo(bytes, 448)
        Return bytes
    End Function

    ''' <summary>"zip:", "rar:" or "7z:" and the names inside; anything else is the file's text.</summary>
    Private Shared Function Content(spec As String) As Byte()
        ' Prefixes are checked in this order. "zip:a,b" splits on commas into one entry per name,
        ' and a spec with no prefix, such as "MZ", becomes its own bytes.
        If spec.StartsWith("zip:") Then Return JobTests.Zip(spec.Substring(4).Split(","c))
        If spec.StartsWith("rar:") Then Return Rar(spec.Substring(4))
        If spec.StartsWith("7z:") Then Return SevenZip(spec.Substring(3))
        Return Latin1.GetBytes(spec)
    End Function

    ''' <summary>
    ''' Each case gives an attachment name, a content spec and whether the mail must be quarantined.
    ''' Archives are judged by the names inside; a zip-header start without a valid archive is still
    ''' caught by its .exe text. Office, RTF and PDF files are judged by macro, embedded-object or
    ''' embedded-file markers, and a plain .exe is caught too.
    ''' </summary>
    <Theory>
    <InlineData("invoice.zip", "zip:invoice.exe", True)>
    <InlineData("photos.zip", "zip:holiday.jpg", False)>
    <InlineData("broken.zip", "PK" & ChrW(3) & ChrW(4) & "invoice.exe", True)>
    <InlineData("archive.rar", "rar:payload.exe", True)>
    <InlineData("archive.rar", "rar:readme.txt", False)>
    <InlineData("archive.7z", "7z:payload.exe", True)>
    <InlineData("archive.7z", "7z:readme.txt", False)>
    <InlineData("report.doc", "Private Sub Document_Open()", True)>
    <InlineData("report.docx", "zip:word/document.xml", False)>
    <InlineData("letter.rtf", "{\rtf1{\object\objemb{\*\objclass Package}}}", True)>
    <InlineData("letter.rtf", "{\rtf1 Dear reader}", False)>
    <InlineData("manual.pdf", "%PDF-1.7 /EmbeddedFiles (report.docx)", True)>
    <InlineData("manual.pdf", "%PDF-1.7 (see report.docx)", False)>
    <InlineData("setup.exe", "MZ", True)>
    <InlineData("notes.txt", "Hello", False)>
    Public Sub SelectingAMailQuarantinesItOnlyWhenAnAttachmentBreaksARule(name As String, spec As String, quarantined As Boolean)
        Using h As New Harness()
            Dim eml = h.Mail("Inbox", "sender@mail.example", "Attached", attachments:={(name, Content(spec))})
            h.Start()
            h.SelectMails("Attached")
            Assert.Equal(quarantined, h.Quarantined("Attached"))
            ' Quarantine moves the mail's file away, so the original path exists exactly when the
            ' mail was left in place.
            Assert.Equal(Not quarantined, File.Exists(eml))
        End Using
    End Sub

    <Theory>
    <InlineData("True", "Your invoice is at https://bad.example/files/invoice.exe and the receipt follows.", True)>
    <InlineData("False", "Your invoice is at https://bad.example/files/invoice.exe and the receipt follows.", False)>
    <InlineData("True", "Our news is at http://good.example/news and the old tool is tools/setup.exe", False)>
    Public Sub ALinkToABlockedFileInTheBodyQuarantinesOnlyWhenLinksAreScanned(scanLinks As String, text As String, quarantined As Boolean)
        Using h As New Harness()
            ' The link option is saved before Start. The third case pairs a harmless URL with a
            ' bare path ending in .exe, which must not count as a blocked link.
            SaveSetting(Harness.App, "Options", "ScanHTMLLinks", scanLinks)
            h.Mail("Inbox", "sender@mail.example", "Download", text:=text)
            h.Start()
            h.SelectMails("Download")
            Assert.Equal(quarantined, h.Quarantined("Download"))
            ' AndAlso makes a missing log count as no entry.
            Assert.Equal(quarantined, File.Exists(Harness.TodaysLog) AndAlso File.ReadAllText(Harness.TodaysLog).Contains("subject : 'Download' , Malware found, email contains a dangerous/blocked link"))
        End Using
    End Sub

    <Theory>
    <InlineData("True", True)>
    <InlineData("False", False)>
    Public Sub AnArchiveInsideAZipQuarantinesOnlyWithTheNestedOption(nested As String, quarantined As Boolean)
        Using h As New Harness()
            ' The outer zip holds only an entry named inner.zip, so the find depends solely on the
            ' nested-archive option.
            SaveSetting(Harness.App, "Options", "NestedZipRarAsRansomWare", nested)
            h.Mail("Inbox", "sender@mail.example", "Nested", attachments:={("outer.zip", JobTests.Zip("inner.zip"))})
            h.Start()
            h.SelectMails("Nested")
            Assert.Equal(quarantined, h.Quarantined("Nested"))
        End Using
    End Sub

    <Fact>
    Public Sub TheRemoveAttachmentOptionKeepsTheMailWithoutTheAttachmentAndLogsIt()
        Using h As New Harness()
            ' With attachment removal chosen over mail removal, the mail stays in place but loses
            ' its attachments, and the log names the removed zip.
            SaveSetting(Harness.App, "Options", "DeleteAttachment", "True")
            SaveSetting(Harness.App, "Options", "DeleteEmail", "False")
            Dim eml = h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=JobTests.BadZip)
            h.Start()
            h.SelectMails("Invoice")
            Assert.False(h.Quarantined("Invoice"))
            Assert.Empty(MimeMessage.Load(eml).Attachments)
            Dim log = File.ReadAllText(Harness.TodaysLog)
            Assert.Contains("with subject : 'Invoice' contained an attachment : 'invoice.zip", log)
        End Using
    End Sub

    <Fact>
    Public Sub WithTheRemoveAttachmentOptionALinkInTheBodyIsLoggedAndACleanAttachmentKept()
        Using h As New Harness()
            SaveSetting(Harness.App, "Options", "ScanHTMLLinks", "True")
            SaveSetting(Harness.App, "Options", "DeleteAttachment", "True")
            SaveSetting(Harness.App, "Options", "DeleteEmail", "False")
            ' The blocked link in the text is only logged. The clean text attachment is kept.
            Dim eml = h.Mail("Inbox", "sender@mail.example", "Agenda", text:="Tools at http://bad.example/files/tool.exe", attachments:={("agenda.txt", Content("Monday"))})
            h.Start()
            h.SelectMails("Agenda")
            Assert.Single(MimeMessage.Load(eml).Attachments)
            Assert.Contains("with subject : 'Agenda' , Malware found, email contains a dangerous/blocked link", File.ReadAllText(Harness.TodaysLog))
        End Using
    End Sub

    ''' <summary>Each mail would be quarantined if it were scanned; "left alone" is its file unchanged where it was.</summary>
    <Theory>
    <InlineData("Inbox", True, False)>
    <InlineData("Inbox", False, True)>
    <InlineData("Deleted Items/RansomSaver", False, False)>
    <InlineData("Deleted Items", False, False)>
    Public Sub AWhitelistedSenderAScannedMailAndTheQuarantineAndDeletedItemsAreLeftAlone(folder As String, whitelisted As Boolean, scanned As Boolean)
        Using h As New Harness()
            If whitelisted Then File.WriteAllText(Harness.AddinFolder & "whitelist.txt", "attacker@bad.example" & vbCrLf)
            Dim eml = h.Mail(folder, "attacker@bad.example", "Invoice", attachments:=JobTests.BadZip)
            If scanned Then
                Dim message = MimeMessage.Load(eml)
                message.Headers.Add("RansomSaver", "Scanned")
                message.WriteTo(eml)
            End If
            ' Comparing whole bytes shows the add-in did not even add its Scanned header to these
            ' mails.
            Dim before = File.ReadAllBytes(eml)
            h.Start()
            h.OpenFolder(Path.GetFileName(folder))
            h.SelectMails("Invoice")
            Assert.True(File.Exists(eml))
            Assert.Equal(before, File.ReadAllBytes(eml))
        End Using
    End Sub

    <Fact>
    Public Sub ReturnSearchableZipPartGivesTheCentralDirectoryAndNothingWithoutItsEndRecord()
        Using h As New Harness()
            h.Start()
            Dim whole = Latin1.GetString(JobTests.Zip("invoice.exe"))
            ' The central directory starts at the first PK 1 2 signature, and the expected part
            ' runs from there to the end. Cutting the text before the PK 5 6 end record makes the
            ' method return an empty string.
            Dim centralDirectory = whole.Substring(whole.IndexOf("PK" & ChrW(1) & ChrW(2)))
            Assert.Equal(centralDirectory, h.Addin.ReturnSearchableZipPart(whole))
            Assert.Equal("", h.Addin.ReturnSearchableZipPart(whole.Substring(0, whole.IndexOf("PK" & ChrW(5) & ChrW(6)))))
        End Using
    End Sub

    <Theory>
    <InlineData("invoice.exe", ".exe", ".exe")>
    <InlineData("INVOICE.EXE", "", ".exe")>
    <InlineData("invoice.e" & ChrW(1) & "xe", "", ".exe")>
    <InlineData("holiday.jpg", "", "")>
    Public Sub MyInStrMatchesExactlyAndMyInStrRARIgnoresCaseAndControlCharacters(text As String, exact As String, forRar As String)
        Using New Harness()
            Dim list = {".scr", ".exe"}
            ' Presetting the global to "earlier" shows that each call overwrites it, with an empty
            ' string on no match. The exact search needs the same case, while the RAR search also
            ' matches upper case and skips a control character inside the extension.
            GlobalVariables.GExtensionFoundInMyInStr = "earlier"
            Assert.Equal(exact <> "", Module1.MyInStr(text, list))
            Assert.Equal(exact, GlobalVariables.GExtensionFoundInMyInStr)
            GlobalVariables.GExtensionFoundInMyInStr = "earlier"
            Assert.Equal(forRar <> "", Module1.MyInStrRAR(text, list))
            Assert.Equal(forRar, GlobalVariables.GExtensionFoundInMyInStr)
        End Using
    End Sub

    <Theory>
    <InlineData("https://www.evil.example/path", "evil.example")>
    <InlineData("http://good.example/x", "good.example")>
    <InlineData("www.evil.example/path", "")>
    Public Sub ExtractDomainfromURLGivesTheLastTwoLabelsOfTheHost(url As String, domain As String)
        Using h As New Harness()
            h.Start()
            ' The method is a non-public instance method, so it is reached by reflection. A www
            ' prefix is dropped to leave the last two host labels, and a URL without a scheme
            ' gives an empty string.
            Dim extract = GetType(AddinModule).GetMethod("ExtractDomainfromURL", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.Equal(domain, extract.Invoke(h.Addin, {url}))
        End Using
    End Sub

    <Theory>
    <InlineData("Inbox", True)>
    <InlineData("Sent Items", False)>
    Public Sub PhishSaverRemovesLinksOutsideTheWhitelistOnceAndNotInSentItems(folder As String, removed As Boolean)
        Using h As New Harness()
            File.WriteAllText(Harness.AddinFolder & "PhishSaverwhitelist.txt", "good.example" & vbCrLf)
            Dim eml = h.Mail(folder, "news@mail.example", "News",
                             html:="<p>Log in: <a href=""https://www.good.example/home"">Home</a> or <a href=""http://phish.example/login"">Log in</a></p>")
            h.Start()
            GlobalVariables.PhishSaver = True
            h.OpenFolder(folder)
            ' Selecting, clearing and selecting again scans the mail twice, yet the record marker
            ' must appear once, so the second pass adds no record. In Sent Items both links stay
            ' and no record is written.
            h.SelectMails("News")
            h.SelectMails()
            h.SelectMails("News")
            Dim html = MimeMessage.Load(eml).HtmlBody
            Assert.Contains("href=""https://www.good.example/home""", html)
            Assert.Equal(Not removed, html.Contains("http://phish.example/login"))
            Assert.Equal(removed, html.Contains(">Link replaced by RansomSaver</a>"))
            Assert.Contains("<p>Log in: <a", html)
            Dim recordFolder = Path.Combine(Harness.PhishSaverFolder, "RansomSaver4", "PhishSaver")
            Dim records = If(Directory.Exists(recordFolder), Directory.GetFiles(recordFolder).Select(Function(f) File.ReadAllText(f)).ToList(), New List(Of String))
            Assert.Equal(removed, records.Any(Function(record) record.Contains("http://phish.example/login")))
            ' Splitting on the marker and subtracting 1 counts its occurrences in each record.
            Assert.Equal(If(removed, 1, 0), records.Sum(Function(record) Split(record, "Message links removed by RansomSaver").Length - 1))
        End Using
    End Sub
End Class
