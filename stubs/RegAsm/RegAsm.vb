' Stand-in for regasm: "RegAsm.exe [/u] assembly.dll" calls the assembly's ComRegisterFunction methods (with /u, its
' ComUnregisterFunction methods) with their type, which is the part of regasm's work that registers an add-in.
Module RegAsm
    Function Main(args As String()) As Integer
        Dim options = {"/u", "/unregister"}
        Dim unregister = args.Any(Function(a) options.Contains(a.ToLower()))
        Dim paths = args.Where(Function(a) Not options.Contains(a.ToLower())).ToList()
        If paths.Count <> 1 Then
            Console.Error.WriteLine("usage: mono RegAsm.exe [/u] ASSEMBLY.dll")
            Return 2
        End If
        Dim marker = If(unregister, GetType(ComUnregisterFunctionAttribute), GetType(ComRegisterFunctionAttribute))
        Dim path = IO.Path.GetFullPath(paths(0))
        ' The assembly's own folder is where its dependencies are found.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim dependency = IO.Path.Combine(IO.Path.GetDirectoryName(path), New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(dependency), Assembly.LoadFrom(dependency), Nothing)
            End Function
        For Each type In Assembly.LoadFrom(path).GetTypes()
            For Each method In type.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                If method.IsDefined(marker, False) Then
                    method.Invoke(Nothing, {type})
                    Console.WriteLine(If(unregister, "Unregistered ", "Registered ") & type.FullName)
                End If
            Next
        Next
        Return 0
    End Function
End Module
