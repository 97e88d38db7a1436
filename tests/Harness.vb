<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in Outlook started with the add-in registered, on a mail store made for the test, as a
''' new Outlook process finds things: the add-in's shared fields as first set, no settings but those
''' the test gives, no whitelists or logs beside the dll. Modal windows (message boxes, a displayed
''' mail) are answered from a timer while the add-in waits on them.
''' </summary>
Public Class Harness
    Implements IDisposable

    Public Const App As String = "RansomSaver4"
    Public Const LanguageKey As String = "SOFTWARE\SYNERGY USA LLC\RansomSaver"
    Public Shared ReadOnly AddinFolder As String = Path.GetDirectoryName(New Uri(GetType(AddinModule).Assembly.CodeBase).LocalPath) & Path.DirectorySeparatorChar
    Public Shared ReadOnly PhishSaverFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Contoso Ltd")
    Public Shared ReadOnly Property TodaysLog As String
        Get
            Return AddinFolder & "Logs/" & Format(Now, "yyyy-MM-dd") & ".txt"
        End Get
    End Property
    Public ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "store-" & Guid.NewGuid().ToString("N"))
    Public Window As ExplorerWindow
    ''' <summary>The texts of the modal windows answered so far.</summary>
    Public ReadOnly Shown As New List(Of String)
    ''' <summary>Answers for the modal windows, in order; OK once they run out.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>What the user does while the add-in waits: each step is tried on every tick until it returns True.</summary>
    Public ReadOnly Steps As New Queue(Of Func(Of Boolean))
    Private WithEvents Ticker As New Timer With {.Interval = 20}
    Private stepping As Boolean

    Public Sub New()
        Try
            DeleteSetting(App)
        Catch
        End Try
        Registry.CurrentUser.DeleteSubKeyTree(LanguageKey, False)
        For Each name In {"whitelist.txt", "PhishSaverwhitelist.txt", "setup.log"}
            File.Delete(AddinFolder & name)
        Next
        If Directory.Exists(AddinFolder & "Logs") Then Directory.Delete(AddinFolder & "Logs", True)
        If Directory.Exists(PhishSaverFolder) Then Directory.Delete(PhishSaverFolder, True)
        SaveSetting(App, "Options", "SkipUpdates", "True")
        Directory.CreateDirectory(Store)
        NewProcess()
        Ticker.Start()
    End Sub

    ''' <summary>The shared state of a process that has just loaded the add-in.</summary>
    Private Sub NewProcess()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.InvariantCulture
        For Each field In GetType(GlobalVariables).GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
            field.SetValue(Nothing, If(field.FieldType.IsValueType, Activator.CreateInstance(field.FieldType), Nothing))
        Next
        GetType(GlobalVariables).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>Registers the add-in with the regasm stand-in and starts Outlook on the store.</summary>
    Public Function Start() As ExplorerWindow
        RegAsm()
        Window = New ExplorerWindow(New Outlook.Application(Store))
        If Not Window.HasShutDown Then Window.Show()
        Return Window
    End Function

    ''' <summary>Runs the regasm stand-in on the add-in (with /u: unregisters it).</summary>
    Public Shared Sub RegAsm(ParamArray options As String())
        Dim arguments = {AddinFolder & "RegAsm.exe"}.Concat(options).Concat({AddinFolder & "RansomSaver4.dll"}).Select(Function(a) """" & a & """")
        Using process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", String.Join(" ", arguments)) With {.UseShellExecute = False})
            process.WaitForExit()
        End Using
    End Sub

    ''' <summary>Outlook closes and starts again in a new process; settings and files stay.</summary>
    Public Sub Restart()
        Quit()
        NewProcess()
        Start()
    End Sub

    Public Sub Quit()
        Window.Close()
        Window.ReleaseAddins()
        Window.Dispose()
    End Sub

    Public ReadOnly Property Addin As AddinModule
        Get
            Return CType(Window.Addins.Single(), AddinModule)
        End Get
    End Property

    ''' <summary>Writes an .eml into a folder of the store; attachments are pairs of file name and content.</summary>
    Public Function Mail(folder As String, from As String, subject As String, Optional text As String = "Hello",
                         Optional html As String = Nothing, Optional attachments As (String, Byte())() = Nothing,
                         Optional recipients As String = "me@home.example") As String
        Dim message As New MimeMessage()
        message.From.Add(MailboxAddress.Parse(from))
        message.To.AddRange(InternetAddressList.Parse(recipients))
        message.Subject = subject
        message.MessageId = Guid.NewGuid().ToString("N") & "@mail.example"
        Dim body As New BodyBuilder With {.TextBody = text, .HtmlBody = html}
        For Each attachment In If(attachments, {})
            body.Attachments.Add(attachment.Item1, attachment.Item2)
        Next
        message.Body = body.ToMessageBody()
        Dim file = Path.Combine(Store, folder, subject & ".eml")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        message.WriteTo(file)
        Return file
    End Function

    Public Function Quarantined(subject As String) As Boolean
        Return Directory.GetFiles(Path.Combine(Store, "Deleted Items", "RansomSaver"), "*.eml").Any(Function(file) MimeMessage.Load(file).Subject = subject)
    End Function

    Public Sub OpenFolder(name As String)
        Window.Folders.SelectedNode = Nodes(Window.Folders.Nodes).First(Function(node) node.Text = name)
    End Sub

    Private Shared Iterator Function Nodes(collection As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each node As TreeNode In collection
            Yield node
            For Each child In Nodes(node.Nodes)
                Yield child
            Next
        Next
    End Function

    ''' <summary>Selects the mails of the current folder with these subjects, as clicks in the mail list do.</summary>
    Public Sub SelectMails(ParamArray subjects As String())
        Window.Mails.SelectedItems.Clear()
        For Each row As ListViewItem In Window.Mails.Items
            row.Selected = subjects.Contains(row.SubItems(1).Text)
        Next
    End Sub

    ''' <summary>Clicks a button of the ribbon tab or the command bar (which = 1: the second with this caption).</summary>
    Public Sub Click(caption As String, Optional which As Integer = 0)
        Window.Ribbon.Controls.OfType(Of Button)().Where(Function(b) b.Text = caption).ElementAt(which).PerformClick()
    End Sub

    Public Function Caption(index As Integer) As String
        Return Window.Ribbon.Controls.OfType(Of Button)().ElementAt(index).Text
    End Function

    Public Sub ClickMailMenu(caption As String)
        Dim menu = CType(Window.Mails.ContextMenuStrip.Items(0), ToolStripMenuItem)
        menu.DropDownItems.Cast(Of ToolStripItem)().First(Function(item) item.Text = caption).PerformClick()
    End Sub

    Public ReadOnly Property TrayMenu As ContextMenu
        Get
            Return Addin.notifyIcon1.ContextMenu
        End Get
    End Property

    Public Shared Function Setting(key As String) As String
        Return GetSetting(App, "Options", key, "")
    End Function

    Public Shared Function FormButton(form As Form, text As String) As Button
        Return form.Controls.OfType(Of Button)().First(Function(b) b.Text = text)
    End Function

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Dim text = TryCast(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(form), String)
            Shown.Add(If(text, String.Join(vbLf, form.Controls.Cast(Of Control)().Select(Function(c) c.Text))))
            form.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
        If stepping OrElse Steps.Count = 0 Then Return
        stepping = True
        If Steps.Peek()() Then Steps.Dequeue()
        stepping = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Window IsNot Nothing AndAlso Not Window.IsDisposed Then Quit()
        Ticker.Dispose()
        Directory.Delete(Store, True)
    End Sub
End Class
