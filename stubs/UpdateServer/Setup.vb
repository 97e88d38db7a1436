' Stand-in for the add-in's installer (setup.exe): installs nothing, it says what it would install and writes the same
' line to setup.log beside itself.
Module Setup
    Sub Main()
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Dim packages = IO.Directory.GetFiles(folder, "*.msi")
        Dim line = "setup: would install " & If(packages.Length = 0, "nothing (no .msi beside setup.exe)", String.Join(", ", packages))
        Console.WriteLine(line)
        IO.File.AppendAllText(IO.Path.Combine(folder, "setup.log"), line & Environment.NewLine)
    End Sub
End Module
