''' <summary>One test for each thing the add-in does for a user, started as a user starts it in the stand-in Outlook.</summary>
Public Class JobTests
    ''' <summary>
    ''' Builds an in-memory ZIP with one entry per given name, each holding the text "content of"
    ''' followed by that name. For example, Zip("invoice.exe") gives one entry named invoice.exe.
    ''' RuleTests reuses it for its archives.
    ''' </summary>
    Friend Shared Function Zip(ParamArray names As String()) As Byte()
        Using buffer As New MemoryStream()
            ' The True argument leaves the buffer open when the archive is disposed. The archive
            ' writes its central directory and end record only on dispose, so the buffer must
            ' still be readable afterwards.
            Using archive As New IO.Compression.ZipArchive(buffer, IO.Compression.ZipArchiveMode.Create, True)
                For Each name In names
                    Using writer As New StreamWriter(archive.CreateEntry(name).Open())
                        writer.Write("content of " & name)
                    End Using
                Next
            End Using
            ' Read after the archive's Using block has ended, so the returned bytes hold a
            ' complete archive, end record included.
            Return buffer.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Files the tests read back to check what the whitelist editors and commands wrote, one entry
    ''' per line.
    ''' </summary>
    Private Shared ReadOnly Whitelist As String = Harness.AddinFolder & "whitelist.txt"
    Private Shared ReadOnly PhishSaverWhitelist As String = Harness.AddinFolder & "PhishSaverwhitelist.txt"

    ''' <summary>
    ''' Looks up a resource string for the given culture, so assertions match whatever language the
    ''' add-in shows. The empty default selects the invariant culture, which gives the neutral
    ''' resources, while Text(name, "fr") gives the French text.
    ''' </summary>
    Private Shared Function Text(name As String, Optional culture As String = "") As String
        Return RansomSaver4.My.Resources.Resources.ResourceManager.GetString(name, New Globalization.CultureInfo(culture))
    End Function

    ''' <summary>
    ''' Attachment lists as (file name, bytes) pairs. The first zip names an .exe entry and is
    ''' expected to be quarantined; the second names only a .jpg and is expected to pass.
    ''' </summary>
    Public Shared ReadOnly BadZip As (String, Byte())() = {("invoice.zip", Zip("invoice.exe"))}
    Public Shared ReadOnly CleanZip As (String, Byte())() = {("photos.zip", Zip("holiday.jpg"))}

    <Fact>
    Public Sub RegisteredAddinLoadsAtStartAndUnregisteredDoesNot()
        Using h As New Harness()
            h.Start()
            Assert.Equal("RansomSaver", h.Addin.AddinName)
            Assert.Contains(h.Window.Ribbon.Controls.OfType(Of Button)(), Function(b) b.Text = "Options...")
            h.Quit()
            ' After quitting, the add-in is unregistered and a new window opens over the same
            ' store, so only the registration differs from the first start. That window must load
            ' no add-ins and show no ribbon controls.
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
            ' A counter of 2 and German are stored before Start. The later checks show that
            ' startup resets the counter to 0, writes lower-case defaults and applies the language
            ' to the UI culture.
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
            ' The tray icon's menu gets three items, and a normal start shows no message.
            Assert.Equal(3, h.TrayMenu.MenuItems.Count)
            Assert.Equal("de", Threading.Thread.CurrentThread.CurrentUICulture.Name)
            Assert.Equal(RansomSaver4.My.Resources.Resources.LAdxRibbonButton1, h.Caption(0))
            Assert.Empty(h.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAMailWithABlockedArchiveQuarantinesItAndLogsIt()
        Using h As New Harness()
            ' Two mails are selected one after the other. Only the one with an .exe inside its zip
            ' is quarantined; the clean one stays and gets a RansomSaver header with the value
            ' Scanned written into its file.
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Mail("Inbox", "friend@good.example", "Photos", attachments:=CleanZip)
            h.Start()
            h.SelectMails("Invoice")
            h.SelectMails("Photos")
            Assert.True(h.Quarantined("Invoice"))
            Assert.Equal("Scanned", MimeMessage.Load(Path.Combine(h.Store, "Inbox", "Photos.eml")).Headers("RansomSaver"))
            ' Today's log names the subject and the blocked extension that was found.
            Dim log = File.ReadAllText(Harness.TodaysLog)
            Assert.Contains("subject : 'Invoice'", log)
            Assert.Contains(".exe", log)
        End Using
    End Sub

    <Fact>
    Public Sub PhishSaverSwitchedOnInOptionsStaysOnAndTakesOutLinksToDomainsOutsideItsWhitelist()
        Using h As New Harness()
            ' An HTML mail whose only link points at a domain the test never adds to the
            ' PhishSaver whitelist.
            h.Mail("Inbox", "news@shop.example", "Offer", html:="<html><body><a href=""http://evil.example/win"">Claim your prize</a></body></html>")
            h.Start()
            h.Click("Options...")
            ' The option is switched on through the form and saved with OK. Restarting and
            ' reopening Options shows the choice was persisted, not only held in memory.
            GlobalVariables.ofrmOptions.chkPhishSaver.Checked = True
            Harness.FormButton(GlobalVariables.ofrmOptions, Text("btnOKOptions")).PerformClick()
            h.Restart()
            h.Click("Options...")
            Assert.True(GlobalVariables.ofrmOptions.chkPhishSaver.Checked)
            h.SelectMails("Offer")
            ' The link is gone from the stored body, and exactly one text record under the
            ' PhishSaver folder keeps the removed URL.
            Assert.DoesNotContain("http://evil.example/win", MimeMessage.Load(Path.Combine(h.Store, "Inbox", "Offer.eml")).HtmlBody)
            Dim record = Directory.GetFiles(Harness.PhishSaverFolder, "*.txt", SearchOption.AllDirectories).Single()
            Assert.Contains("http://evil.example/win", File.ReadAllText(record))
        End Using
    End Sub

    ''' <summary>The user's part of the progress form: the recheck toggle, then Start.</summary>
    Private Shared Function StartProgress(recheck As Boolean) As Func(Of Boolean)
        ' The returned step reports False while the progress form is missing or its button does
        ' not yet show the start caption. Otherwise it sets the recheck box and clicks that
        ' button, which starts the scan.
        Return Function()
                   Dim progress = GlobalVariables.ofrmProgress
                   If progress Is Nothing OrElse progress.btnCancel.Text <> Text("Lstart") Then Return False
                   progress.chkScanAgain.Checked = recheck
                   progress.btnCancel.PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub CheckCurrentFolderScansTheFolderOnStartAndRechecksScannedMailsWhenAsked()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Mail("Inbox", "friend@good.example", "Photos", attachments:=CleanZip)
            ' A third bad mail is marked as already scanned by adding the header and writing it
            ' back to its Inbox file, so the first run without recheck must skip it.
            Dim scanned = MimeMessage.Load(h.Mail("Inbox", "attacker@bad.example", "Old invoice", attachments:=BadZip))
            scanned.Headers.Add("RansomSaver", "Scanned")
            scanned.WriteTo(Path.Combine(h.Store, "Inbox", "Old invoice.eml"))
            h.Start()
            ' The step is queued before the click so it is waiting when the progress form opens.
            ' After the run the label reads 1 plus the found text, counting only Invoice, and the
            ' button turns into Close.
            h.Steps.Enqueue(StartProgress(recheck:=False))
            h.Click("Check Current Folder")
            Assert.True(h.Quarantined("Invoice"))
            Assert.False(h.Quarantined("Old invoice"))
            Assert.Equal("1" & Text("LFound"), GlobalVariables.ofrmProgress.MetroLabel1.Text)
            Assert.Equal(Text("btnCloseProgress"), GlobalVariables.ofrmProgress.btnCancel.Text)
            ' The second run has recheck on, so it also scans mails carrying the Scanned header
            ' and now quarantines Old invoice.
            h.Steps.Enqueue(StartProgress(recheck:=True))
            h.Click("Check Current Folder")
            Assert.True(h.Quarantined("Old invoice"))
        End Using
    End Sub

    <Fact>
    Public Sub CheckCurrentFolderStopsWhenStopIsClicked()
        Using h As New Harness()
            ' Forty bad mails make the scan long enough for the second queued step, a further
            ' click on the same button, to stop it part-way. Between 1 and 39 files left in the
            ' Inbox means some mails were quarantined and others were not reached.
            For i = 1 To 40
                h.Mail("Inbox", "attacker@bad.example", "Invoice " & i, attachments:=BadZip)
            Next
            h.Start()
            h.Steps.Enqueue(StartProgress(recheck:=False))
            h.Steps.Enqueue(Function()
                                GlobalVariables.ofrmProgress.btnCancel.PerformClick()
                                Return True
                            End Function)
            h.Click("Check Current Folder")
            Assert.InRange(Directory.GetFiles(Path.Combine(h.Store, "Inbox")).Length, 1, 39)
        End Using
    End Sub

    <Fact>
    Public Sub ShowIncidentsLogOpensTodaysLogInNotepadOrSaysItIsEmpty()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Start()
            ' With no find yet, the command shows the empty-log message titled ShowLogs. After a
            ' quarantine the log exists, so the second click opens it instead and adds no message.
            h.Click("Show Incidents Log")
            Assert.Equal({"ShowLogs - " & Text("LLogEmpty")}, h.Shown)
            h.SelectMails("Invoice")
            h.Click("Show Incidents Log")
            Assert.Single(h.Shown)
            ' The notepad stand-in (run from the working folder) reads the log after the click returns.
            Threading.Thread.Sleep(2000)
        End Using
    End Sub

    <Fact>
    Public Sub ReCheckEmailTellsOfAnEmptyFolderNoSelectionSeveralMailsACleanMailAHitAndANonMailItem()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Mail("Inbox", "friend@good.example", "Photos", attachments:=CleanZip)
            h.Start()
            ' Scanning is paused from the tray first, so selecting Invoice later does not
            ' quarantine it by itself. The quarantine checked at the end therefore comes from
            ' Re-Check Email.
            h.TrayMenu.MenuItems(0).PerformClick()
            ' The clicks go through an empty folder, no selection, two mails, the clean mail, the
            ' bad mail and a non-mail item, giving the six messages below in that order.
            h.OpenFolder("Drafts")
            h.Click("Re-Check Email")
            h.OpenFolder("Inbox")
            h.Click("Re-Check Email")
            h.SelectMails("Invoice", "Photos")
            h.Click("Re-Check Email")
            h.SelectMails("Photos")
            h.Click("Re-Check Email")
            h.SelectMails("Invoice")
            h.Click("Re-Check Email")
            ' A selection holding a plain object, not a mail item, produces the no-attachment
            ' message.
            h.Window.OutlookApp.ActiveExplorer().Selection = New Outlook.Selection({New Object()})
            h.Click("Re-Check Email")
            Assert.Equal({Text("LSelectAnEmail") & vbNewLine,
                          Text("LSelectAnEmail") & vbNewLine,
                          Text("LOneEmail") & vbNewLine,
                          Text("LEmailClean") & vbNewLine & vbNewLine & Text("LForward") & vbNewLine & Text("LForward2"),
                          Text("LMarkEmail") & vbNewLine & vbNewLine & Text("LMoved"),
                          Text("LNoAttch") & vbNewLine}, h.Shown)
            Assert.True(h.Quarantined("Invoice"))
        End Using
    End Sub

    <Fact>
    Public Sub ForwardForInspectionAsksForAMailThenShowsANewMailToSupportWithTheSelectedMailAttached()
        Using h As New Harness()
            h.Mail("Inbox", "friend@good.example", "Photos", attachments:=CleanZip)
            h.Start()
            ' The first click has no selection and only asks for a mail. The second shows a new
            ' mail to support with the chosen mail attached under a fixed subject.
            h.Click("Forward for Inspection")
            h.SelectMails("Photos")
            h.Click("Forward for Inspection")
            Assert.Equal(Text("LSelectAnEmail") & vbNewLine, h.Shown(0))
            Dim shown = h.Shown(1)
            Assert.Contains("To: Support@vendor.example", shown)
            Assert.Contains("Subject: Please inspect the attached e-mail.", shown)
            Assert.Contains("Attachments: Suspicious e-mail", shown)
        End Using
    End Sub

    <Fact>
    Public Sub WhitelistEditorSavesTheListAndAListedSenderIsNoLongerScanned()
        Using h As New Harness()
            ' The sender is stored in mixed case, and the editor gets it twice with a blank line
            ' between. The saved file holds one lower-case entry: input is lower-cased, blank
            ' lines are dropped and duplicates removed. The mixed-case sender still matches and is
            ' not scanned.
            h.Mail("Inbox", "Friend@Good.example", "Invoice", attachments:=BadZip)
            h.Start()
            h.Click("Whitelist")
            Dim editor = GlobalVariables.ofrmWhitelist
            editor.Controls.OfType(Of TextBox)().Single().Text = "Friend@Good.example" & vbCrLf & vbCrLf & "friend@good.example"
            Harness.FormButton(editor, "OK").PerformClick()
            Assert.False(editor.Visible)
            Assert.Equal({"friend@good.example"}, File.ReadAllLines(Whitelist))
            h.SelectMails("Invoice")
            Assert.False(h.Quarantined("Invoice"))
        End Using
    End Sub

    <Fact>
    Public Sub PhishSaverWhitelistEditorFromTheCommandBarSavesTheList()
        Using h As New Harness()
            h.Start()
            ' The first button with this caption starts disabled, so the editor is opened through
            ' the second control with that caption, which Click is given as 1.
            Assert.False(h.Window.Ribbon.Controls.OfType(Of Button)().First(Function(b) b.Text = Text("LAdxRibbonButton5")).Enabled)
            h.Click(Text("LAdxRibbonButton5"), 1)
            Dim editor = GlobalVariables.ofrmPhishSaverWhitelist
            ' A mixed-case domain is saved lower-cased and goes straight into the in-memory domain
            ' dictionary without a restart.
            editor.Controls.OfType(Of TextBox)().Single().Text = "Trusted.example"
            Harness.FormButton(editor, "OK").PerformClick()
            Assert.Equal({"trusted.example"}, File.ReadAllLines(PhishSaverWhitelist))
            Assert.True(GlobalVariables.Dict_PhishSaverEmailDomains.ContainsKey("trusted.example"))
        End Using
    End Sub

    <Fact>
    Public Sub WhitelistSentFolderAddsRecipientsAndTheirDomainsLessExcludedOnes()
        Using h As New Harness()
            ' The sent mail has three recipients: one with a mixed-case company domain and two on
            ' public mail services. Yes is queued for the confirmation before the click.
            h.Mail("Sent Items", "me@home.example", "Report", recipients:="Bob@Corp.example, carol@gmail.com, erin@aol.com")
            h.Start()
            h.Answers.Enqueue(DialogResult.Yes)
            h.Click("Whitelist Sent Folder")
            ' All three addresses are added in lower case, but only the company domain reaches the
            ' PhishSaver whitelist, so the report reads 3 addresses and 1 domain.
            Assert.Equal(Text("LNewWhL") & "3" & Environment.NewLine & Text("LNewDomWhL") & "1", h.Shown.Last())
            Assert.Equal({"bob@corp.example", "carol@gmail.com", "erin@aol.com"}, File.ReadAllLines(Whitelist))
            Assert.Equal({"corp.example"}, File.ReadAllLines(PhishSaverWhitelist))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsLoadsTheTogglesOkSavesThemAndCancelLeavesThem()
        Using h As New Harness()
            h.Start()
            h.Click("Options...")
            Dim options = GlobalVariables.ofrmOptions
            ' Remove-email starts on, and checking remove-attachment clears it, so the two act as
            ' alternatives. OK saves them as "True"/"False", capitalised unlike the startup
            ' defaults, and updates the matching global.
            Assert.True(options.chkRemoveEmail.Checked)
            options.chkRemoveAttachment.Checked = True
            Assert.False(options.chkRemoveEmail.Checked)
            options.chkNestedZipRar.Checked = False
            Harness.FormButton(options, Text("btnOKOptions")).PerformClick()
            Assert.Equal("True", Harness.Setting("DeleteAttachment"))
            Assert.Equal("False", Harness.Setting("DeleteEmail"))
            Assert.Equal("False", Harness.Setting("NestedZipRarAsRansomWare"))
            Assert.True(GlobalVariables.GOptionDeleteAttachment)
            ' Reopening shows the saved state. A change followed by Cancel hides the form and
            ' leaves the stored setting as it was.
            h.Click("Options...")
            Assert.True(options.chkRemoveAttachment.Checked)
            options.chkRemoveEmail.Checked = True
            Harness.FormButton(options, Text("btnCancelOptions")).PerformClick()
            Assert.False(options.Visible)
            Assert.Equal("True", Harness.Setting("DeleteAttachment"))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsTestButtonPutsAMailInDraftsThatTheScanQuarantines()
        Using h As New Harness()
            h.Start()
            h.Click("Options...")
            ' The test button's message names Drafts, where the test mail is then found and
            ' quarantined when selected.
            Harness.FormButton(GlobalVariables.ofrmOptions, Text("btnSendOptions")).PerformClick()
            Assert.Contains("Drafts", h.Shown.Single())
            h.OpenFolder("Drafts")
            h.SelectMails("This is a harmless/safe email to test if RansomSaver works")
            Assert.True(h.Quarantined("This is a harmless/safe email to test if RansomSaver works"))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenLanguageChangesTheCaptionsAndComesBackAtTheNextStart()
        Using h As New Harness()
            h.Start()
            ' Choosing French relabels the buttons at once: each of these captions appears on two
            ' buttons, and the Options form opened by its French caption has a French title. After
            ' a restart the first caption is still French.
            h.Window.Ribbon.Controls.OfType(Of ComboBox)().Single().SelectedItem = "French"
            For Each name In {"LAdxRibbonButton1", "LAdxRibbonButtonWhiteList", "LAdxRibbonButton5"}
                Assert.Equal(2, h.Window.Ribbon.Controls.OfType(Of Button)().Count(Function(b) b.Text = Text(name, "fr")))
            Next
            h.Click(Text("LAdxRibbonButton3", "fr"))
            Assert.Equal(Text("frmOptions", "fr"), GlobalVariables.ofrmOptions.Text)
            h.Restart()
            Assert.Equal(Text("LAdxRibbonButton1", "fr"), h.Caption(0))
        End Using
    End Sub

    <Fact>
    Public Sub AddSenderToWhitelistFromTheMailMenuAddsItOnce()
        Using h As New Harness()
            ' A mail without attachments is enough here. The second add finds the address already
            ' listed and only shows a message, leaving one line in the file.
            h.Mail("Inbox", "Friend@Good.example", "Hello")
            h.Start()
            h.SelectMails("Hello")
            h.ClickMailMenu("Add sender's email to Whitelist")
            Assert.Equal({"friend@good.example"}, File.ReadAllLines(Whitelist))
            h.ClickMailMenu("Add sender's email to Whitelist")
            Assert.Equal("friend@good.example" & Text("LAlreadyScanned"), h.Shown.Single())
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenuPausesAndResumesScanning()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Start()
            ' The first tray item toggles scanning, and its caption names the action now
            ' available: enable while paused, disable while running.
            Dim pause = h.TrayMenu.MenuItems(0)
            pause.PerformClick()
            Assert.Equal(Text("LEnScan"), pause.Text)
            h.SelectMails("Invoice")
            Assert.False(h.Quarantined("Invoice"))
            pause.PerformClick()
            Assert.Equal(Text("LDisScan"), pause.Text)
            h.SelectMails("Invoice")
            Assert.True(h.Quarantined("Invoice"))
        End Using
    End Sub

    <Fact>
    Public Sub QuitSavesTheCounterAndTheLanguageAndClosesTheForms()
        Using h As New Harness()
            h.Mail("Inbox", "attacker@bad.example", "Invoice", attachments:=BadZip)
            h.Start()
            ' German is chosen and Options is opened by its German caption before quitting. Quit
            ' must then store the single find as counter 1, save the language to the registry and
            ' set the Options form reference to Nothing.
            h.Window.Ribbon.Controls.OfType(Of ComboBox)().Single().SelectedItem = "German"
            h.SelectMails("Invoice")
            h.Click(Text("LAdxRibbonButton3", "de"))
            h.Quit()
            Assert.Equal("1", Harness.Setting("MalwareCounter"))
            Assert.Equal("German", Registry.GetValue("HKEY_CURRENT_USER\" & Harness.LanguageKey, "Language", ""))
            Assert.Null(GlobalVariables.ofrmOptions)
        End Using
    End Sub

    ''' <summary>
    ''' The stand-in update server of the README, a static file server on this machine, publishing a
    ''' version, setup.exe and the package; the add-in's two update settings point at it.
    ''' </summary>
    Private NotInheritable Class UpdateServer
        Implements IDisposable

        ''' <summary>
        ''' Each server gets a fresh temporary folder named with a GUID, so separate runs never
        ''' share files.
        ''' </summary>
        Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "updates-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly server As Diagnostics.Process

        Public Sub New(version As String, skipUpdates As String)
            Directory.CreateDirectory(folder)
            ' The installer files are copied from the add-in folder. The version page is a plain
            ' text file that the add-in fetches as its update check.
            For Each name In {"setup.exe", "RansomSaver4Setup(1.7.0).msi"}
                File.Copy(Harness.AddinFolder & name, Path.Combine(folder, name))
            Next
            File.WriteAllText(Path.Combine(folder, "CheckUpdates1.asp"), "Version:" & version)
            ' Listening on port 0 lets the system pick a free loopback port, which is read and
            ' then released so the Python HTTP server can bind to it.
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            listener.Stop()
            server = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & folder & """") With {.UseShellExecute = False, .RedirectStandardError = True})
            ' Polls up to 100 times, 50 ms apart (about 5 seconds), stopping at the first
            ' successful connection, so the settings are written after the server answers or the
            ' wait runs out.
            For i = 1 To 100
                Try
                    Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch
                    Threading.Thread.Sleep(50)
                End Try
            Next
            ' These are the update settings the add-in reads. The download URL is the folder root,
            ' where setup.exe and the package sit.
            SaveSetting(Harness.App, "Options", "SkipUpdates", skipUpdates)
            SaveSetting(Harness.App, "Options", "UpdateCheckUrl", "http://127.0.0.1:" & port & "/CheckUpdates1.asp")
            SaveSetting(Harness.App, "Options", "UpdateDownloadUrl", "http://127.0.0.1:" & port & "/")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            server.Kill()
            server.Dispose()
            ' setup.exe is copied back into the add-in folder from the served copy if it is
            ' missing there. This must happen before the served folder is deleted.
            If Not File.Exists(Harness.AddinFolder & "setup.exe") Then File.Copy(Path.Combine(folder, "setup.exe"), Harness.AddinFolder & "setup.exe")
            Directory.Delete(folder, True)
        End Sub
    End Class

    <Fact>
    Public Sub ANewerPublishedVersionIsOfferedAndOnYesDownloadedAndInstalledAndOutlookCloses()
        ' Yes is queued before Start because the offer comes during startup. The offer shows the
        ' published version reformatted with dashes and a month name, and answering Yes shuts the
        ' window down.
        Using h As New Harness(), server As New UpdateServer("2099/01/01", "False")
            h.Answers.Enqueue(DialogResult.Yes)
            h.Start()
            Assert.Contains(Text("LLatVer") & "2099-Jan-01", h.Shown.First())
            Assert.True(h.Window.HasShutDown)
            Dim log = Harness.AddinFolder & "setup.log"
            ' setup.log may appear after Start has returned, so the test waits up to 100 × 100 ms
            ' (about 10 seconds) before checking that the package was run.
            For i = 1 To 100
                If File.Exists(log) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains("RansomSaver4Setup(1.7.0).msi", File.ReadAllText(log))
        End Using
    End Sub

    ''' <summary>
    ''' Neither a published version that is not newer, nor a newer one with SkipUpdates set, may
    ''' show anything or close the window.
    ''' </summary>
    <Theory>
    <InlineData("2017/10/18", "False")>
    <InlineData("2099/01/01", "True")>
    Public Sub NothingIsOfferedForThePublishedVersionOrWhenUpdatesAreSkipped(version As String, skipUpdates As String)
        Using h As New Harness(), server As New UpdateServer(version, skipUpdates)
            h.Start()
            Assert.Empty(h.Shown)
            Assert.False(h.Window.HasShutDown)
        End Using
    End Sub
End Class
