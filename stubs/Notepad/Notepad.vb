' Stand-in for notepad.exe: prints the file it was given.
Module Notepad
    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: notepad.exe FILE")
            Return 2
        End If
        Console.WriteLine("notepad: " & args(0))
        Console.Write(IO.File.ReadAllText(args(0)))
        Return 0
    End Function
End Module
