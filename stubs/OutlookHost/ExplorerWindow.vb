' Stand-in for Outlook's explorer window: the store's folders, the current folder's mails, the add-ins' ribbon tab,
' command bar and mail context menu. It does the host's part for the add-ins and no more.
''' <summary>
''' Creating the window starts Outlook: each add-in registered for the current user is created from
''' its ProgId, connected, told that start-up is complete and then that Outlook started.
''' </summary>
Public Class ExplorerWindow
    Inherits Form

    Public Const MailItemMenu As String = "Outlook.Explorer.ContextMenuMailItem"

    Public ReadOnly OutlookApp As Outlook.Application
    Public ReadOnly Addins As New List(Of ADXAddinModule)
    Public ReadOnly Ribbon As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
    Public ReadOnly Folders As New TreeView With {.Dock = DockStyle.Left, .Width = 220, .HideSelection = False}
    Public ReadOnly Mails As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False}
    Private ReadOnly refreshes As New List(Of Action)
    Private refreshing As Boolean

    Public Sub New(app As Outlook.Application)
        OutlookApp = app
        Text = "Outlook"
        Size = New Size(1100, 650)
        Mails.Columns.Add("From", 220)
        Mails.Columns.Add("Subject", 420)
        Mails.Columns.Add("Received", 160)
        Mails.ContextMenuStrip = New ContextMenuStrip()
        Controls.Add(Mails)
        Controls.Add(Folders)
        Controls.Add(Ribbon)
        AddHandler Folders.AfterSelect, Sub() OpenFolder(CType(Folders.SelectedNode.Tag, Outlook.MAPIFolder))
        AddHandler Mails.SelectedIndexChanged, Sub() If Not refreshing Then SelectMails()
        AddHandler app.QuitRequested, AddressOf Quit
        LoadAddins()
        For Each folder As Outlook.MAPIFolder In app.Session.Folders
            AddFolder(Folders.Nodes, folder)
        Next
        OpenFolder(app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
    End Sub

    Public Property HasShutDown As Boolean

    Private Sub AddFolder(nodes As TreeNodeCollection, folder As Outlook.MAPIFolder)
        Dim node = nodes.Add(folder.Name)
        node.Tag = folder
        For Each child As Outlook.MAPIFolder In folder.Folders
            AddFolder(node.Nodes, child)
        Next
    End Sub

    Private Shared Function Parts(Of T)(addin As ADXAddinModule) As IEnumerable(Of T)
        Return addin.GetContainer().Components.OfType(Of T)()
    End Function

    Private Sub LoadAddins()
        Using key = Registry.CurrentUser.OpenSubKey(ADXAddinModule.AddinsKey)
            If key Is Nothing Then Return
            For Each progId In key.GetSubKeyNames()
                Using addinKey = key.OpenSubKey(progId)
                    If CInt(addinKey.GetValue("LoadBehavior", 0)) <> 3 Then Continue For
                    Dim codeBase = CStr(addinKey.GetValue("CodeBase"))
                    FindAssembliesIn(IO.Path.GetDirectoryName(codeBase))
                    Dim assembly = Reflection.Assembly.LoadFrom(codeBase)
                    Dim moduleType = assembly.GetTypes().First(Function(t) String.Equals(ADXAddinModule.ProgIdOf(t), progId, StringComparison.OrdinalIgnoreCase))
                    Dim addin = CType(Activator.CreateInstance(moduleType), ADXAddinModule)
                    Addins.Add(addin)
                    addin.OnConnection(OutlookApp)
                    addin.OnStartupComplete()
                    If HasShutDown Then Return
                    For Each appEvents In Parts(Of ADXOutlookAppEvents)(addin)
                        appEvents.OnStartup()
                    Next
                    ShowControls(addin)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>An add-in's assemblies are found in its own folder, as Office's add-in loader finds them.</summary>
    Private Shared Sub FindAssembliesIn(folder As String)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim path = IO.Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(path), Reflection.Assembly.LoadFrom(path), Nothing)
            End Function
    End Sub

    ''' <summary>The ribbon tab as designed, then the command bars marked UseForRibbon, then the mail context menu.</summary>
    Private Sub ShowControls(addin As ADXAddinModule)
        For Each ribbonTab In Parts(Of ADXRibbonTab)(addin)
            For Each group In ribbonTab.Controls
                For Each control In group.Controls
                    Ribbon.Controls.Add(RibbonControl(control))
                Next
            Next
            Ribbon.SetFlowBreak(Ribbon.Controls(Ribbon.Controls.Count - 1), True)
        Next
        For Each commandBar In Parts(Of ADXCommandBar)(addin).Where(Function(b) b.UseForRibbon)
            For Each button In commandBar.Controls.OfType(Of ADXCommandBarButton)()
                Ribbon.Controls.Add(Track(New Button With {.AutoSize = True}, button, AddressOf button.PerformClick))
            Next
        Next
        For Each mailMenu In Parts(Of ADXRibbonContextMenu)(addin).Where(Function(m) m.ContextMenuNames.Contains(MailItemMenu))
            For Each control In mailMenu.Controls
                Mails.ContextMenuStrip.Items.Add(MenuItem(control))
            Next
        Next
    End Sub

    Private Function RibbonControl(control As ADXRibbonControl) As Control
        If TypeOf control Is ADXRibbonButton Then
            Return Track(New Button With {.AutoSize = True}, control, AddressOf CType(control, ADXRibbonButton).PerformClick)
        ElseIf TypeOf control Is ADXRibbonCustomComboBox Then
            Dim combo = CType(control, ADXRibbonCustomComboBox)
            Dim box As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            box.Items.AddRange(combo.Items.Select(Function(i) i.Caption).ToArray())
            AddHandler box.SelectedIndexChanged, Sub() If Not refreshing Then Act(Sub() combo.PerformChange(box.Text))
            refreshes.Add(Sub() box.SelectedItem = combo.Text)
            Return box
        End If
        Return New Label With {.Text = "|", .AutoSize = True}
    End Function

    Private Function MenuItem(control As ADXRibbonControl) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem()
        For Each child In control.Controls
            item.DropDownItems.Add(MenuItem(child))
        Next
        If TypeOf control Is ADXRibbonButton Then
            AddHandler item.Click, Sub() Act(AddressOf CType(control, ADXRibbonButton).PerformClick)
        End If
        Follow(item, control)
        Return item
    End Function

    ''' <summary>A button that shows the caption and state of the add-in's control and runs its click.</summary>
    Private Function Track(button As Button, control As Object, click As Action) As Button
        AddHandler button.Click, Sub() Act(click)
        Follow(button, control)
        Return button
    End Function

    ''' <summary>Keeps a shown button or menu item in step with the caption and state of the add-in's control.</summary>
    Private Sub Follow(shown As Object, control As Object)
        refreshes.Add(Sub()
                          shown.Text = control.Caption
                          shown.Enabled = control.Enabled
                      End Sub)
    End Sub

    ''' <summary>Runs what the user started, then shows what the add-in changed.</summary>
    Private Sub Act(action As Action)
        action()
        If Not IsDisposed Then RefreshAll()
    End Sub

    Public Sub RefreshAll()
        refreshing = True
        For Each refreshStep In refreshes
            refreshStep()
        Next
        Dim folder = OutlookApp.ActiveExplorer().CurrentFolder
        Dim paths = Enumerable.Range(1, folder.Items.Count).Select(Function(i) CStr(folder.Items(i).FilePath)).ToList()
        If Not paths.SequenceEqual(Mails.Items.Cast(Of ListViewItem)().Select(Function(row) CStr(row.Tag.FilePath))) Then
            Mails.Items.Clear()
            For i = 1 To folder.Items.Count
                Dim mail = folder.Items(i)
                Mails.Items.Add(New ListViewItem({mail.SenderEmailAddress, mail.Subject, CStr(mail.ReceivedTime)}) With {.Tag = mail})
            Next
            OutlookApp.ActiveExplorer().Selection = New Outlook.Selection(New Object() {})
        End If
        refreshing = False
    End Sub

    Public Sub OpenFolder(folder As Outlook.MAPIFolder)
        OutlookApp.ActiveExplorer().CurrentFolder = folder
        RefreshAll()
    End Sub

    ''' <summary>The mails chosen in the list become the explorer's selection, and the add-ins hear of it.</summary>
    Public Sub SelectMails()
        Dim explorer = OutlookApp.ActiveExplorer()
        explorer.Selection = New Outlook.Selection(Mails.SelectedItems.Cast(Of ListViewItem)().Select(Function(row) row.Tag))
        Act(Sub()
                For Each addin In Addins
                    For Each appEvents In Parts(Of ADXOutlookAppEvents)(addin)
                        appEvents.OnExplorerSelectionChange(explorer)
                    Next
                Next
            End Sub)
    End Sub

    ''' <summary>Outlook closes: each add-in hears Quit and then BeginShutdown, once.</summary>
    Private Sub ShutDown()
        If HasShutDown Then Return
        HasShutDown = True
        For Each addin In Addins
            For Each appEvents In Parts(Of ADXOutlookAppEvents)(addin)
                appEvents.OnQuit()
            Next
            addin.OnBeginShutdown()
        Next
    End Sub

    ''' <summary>
    ''' Outlook releases its add-ins as it ends, while the display is still there. Mono's NotifyIcon does not
    ''' join the container it is given, so an add-in's tray icon is disposed on its own.
    ''' </summary>
    Public Sub ReleaseAddins()
        For Each addin In Addins
            For Each field In addin.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(NotifyIcon))
                CType(field.GetValue(addin), NotifyIcon)?.Dispose()
            Next
            addin.Dispose()
        Next
    End Sub

    Private Sub Quit()
        ShutDown()
        If IsHandleCreated Then Close()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ShutDown()
        MyBase.OnFormClosing(e)
    End Sub
End Class
