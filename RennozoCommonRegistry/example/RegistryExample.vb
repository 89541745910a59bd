' Writes a value into the machine-wide registry when one is given, then reads it back.
Imports Rennozo.Common.Registry

Module RegistryExample
    Sub Main(args As String())
        If args.Length < 2 Then
            Console.WriteLine("usage: RegistryExample key valueName [value]")
            Return
        End If
        If args.Length > 2 Then
            Registry.WriteToRegistry(args(0), args(1), args(2), True)
        End If
        Console.WriteLine("exists: " & Registry.DoesRegistryValueExist(args(0), args(1)))
        Console.WriteLine("value: " & Registry.ReadFromRegistry(args(0), args(1)))
    End Sub
End Module
