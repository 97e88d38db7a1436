''' <summary>One test a job of shared/jobs.md, each started as a user starts it in the stand-in Outlook.</summary>
Public Class JobTests
    Private Shared Function Zip(ParamArray names As String()) As Byte()
        Using buffer As New MemoryStream()
            Using archive As New IO.Compression.ZipArchive(buffer, IO.Compression.ZipArchiveMode.Create, True)
                For Each name In names
                    Using writer As New StreamWriter(archive.CreateEntry(name).Open())
                        writer.Write("content of " & name)
                    End Using
                Next
            End Using
            Return buffer.ToArray()
        End Using
    End Function

    Public Shared ReadOnly BadZip As (String, Byte())() = {("invoice.zip", Zip("invoice.exe"))}
    Public Shared ReadOnly CleanZip As (String, Byte())() = {("photos.zip", Zip("holiday.jpg"))}

    <Fact>
    Public Sub RegisteredAddinLoadsAtStartAndUnregisteredDoesNot()
        Using h As New Harness()
            h.Start()
            Assert.Equal("RansomSaver", h.Addin.AddinName)
            Assert.Contains(h.Window.Ribbon.Controls.OfType(Of Button)(), Function(b) b.Text = "Options...")
            h.Quit()
            Harness.RegAsm("/u")
            Using window As New ExplorerWindow(New Outlook.Application(h.Store))
                Assert.Empty(window.Addins)
                Assert.Empty(window.Ribbon.Controls)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StartupWritesDefaultsMakesFoldersAndFilesAndReportsTheCounter()
        Using h As New Harness()
            SaveSetting(Harness.App, "Options", "MalwareCounter", "2")
            Registry.SetValue("HKEY_CURRENT_USER\" & Harness.LanguageKey, "Language", "German")
            h.Start()
            Assert.Equal("true", Harness.Setting("DeleteEmail"))
            Assert.Equal("false", Harness.Setting("DeleteAttachment"))
            Assert.Equal("true", Harness.Setting("DoNotScanInDeletedItems"))
            Assert.Equal("0", Harness.Setting("MalwareCounter"))
            Assert.True(Directory.Exists(Path.Combine(h.Store, "Deleted Items", "RansomSaver")))
            Assert.True(Directory.Exists(Harness.AddinFolder & "Logs"))
            Assert.True(File.Exists(Harness.AddinFolder & "whitelist.txt"))
            Assert.True(File.Exists(Harness.AddinFolder & "PhishSaverwhitelist.txt"))
            Assert.Equal(3, h.TrayMenu.MenuItems.Count)
            Assert.Equal("de", Threading.Thread.CurrentThread.CurrentUICulture.Name)
            Assert.Equal(RansomSaver4.My.Resources.Resources.LAdxRibbonButton1, h.Caption(0))
            Assert.Empty(h.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAMailWithABlockedArchiveQuarantinesItAndLogsIt()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Mail("Inbox", "friend@good.example", "Photos", attachments:=CleanZip)
            h.Start()
            h.SelectMails("Invoice")
            h.SelectMails("Photos")
            Assert.True(h.Quarantined("Invoice"))
            Assert.Equal("Scanned", MimeMessage.Load(Path.Combine(h.Store, "Inbox", "Photos.eml")).Headers("RansomSaver"))
            Dim log = File.ReadAllText(Harness.AddinFolder & "Logs/" & Format(Now, "yyyy-MM-dd") & ".txt")
            Assert.Contains("subject : 'Invoice'", log)
            Assert.Contains(".exe", log)
            h.Quit()
            Assert.Equal("1", Harness.Setting("MalwareCounter"))
        End Using
    End Sub
End Class
