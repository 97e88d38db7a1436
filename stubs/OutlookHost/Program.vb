' Stand-in for Outlook, the host program: started on a mail-store folder, it loads the registered add-ins and shows the explorer window.
Module Program
    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: mono Outlook.exe MAIL-STORE-FOLDER")
            Return 2
        End If
        ' Outlook is not a managed program, so an add-in finds no managed entry assembly and is its own
        ' application (My.Application.Info names the add-in): the window runs in a domain without one.
        Dim domain = AppDomain.CreateDomain("Outlook", Nothing, AppDomain.CurrentDomain.SetupInformation)
        domain.SetData("store", args(0))
        domain.DoCallBack(AddressOf Run)
        ' As Outlook's process ends, what the add-in wrote to the registry is kept: Mono saves it when the domain unloads.
        AppDomain.Unload(domain)
        Return 0
    End Function

    Private Sub Run()
        Application.EnableVisualStyles()
        Dim window As New ExplorerWindow(New Outlook.Application(CStr(AppDomain.CurrentDomain.GetData("store"))))
        If Not window.HasShutDown Then Application.Run(window)
        window.ReleaseAddins()
    End Sub
End Module
