' Stand-in for Outlook, the host program: started on a mail-store folder, it loads the registered add-ins and shows the explorer window.
Module Program
    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: mono Outlook.exe MAIL-STORE-FOLDER")
            Return 2
        End If
        Application.EnableVisualStyles()
        Dim window As New ExplorerWindow(New Outlook.Application(args(0)))
        If Not window.HasShutDown Then Application.Run(window)
        Return 0
    End Function
End Module
