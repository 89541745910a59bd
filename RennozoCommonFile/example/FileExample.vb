' Writes a text file when text is given, reads it back, and hides it when asked.
Imports Rennozo.Common.File

Module FileExample
    Sub Main(args As String())
        If args.Length < 1 Then
            Console.WriteLine("usage: FileExample fileName [text [hide]]")
            Return
        End If
        If args.Length > 1 Then
            File.WriteToFile(args(0), args(1))
        End If
        Dim fileExists As Boolean
        Dim text As String = File.ReadFromFile(args(0), fileExists)
        Console.WriteLine("exists: " & fileExists)
        Console.WriteLine("text: " & text)
        If args.Length > 2 AndAlso args(2) = "hide" Then
            File.SetHidden(args(0))
            Console.WriteLine("attributes: " & IO.File.GetAttributes(args(0)).ToString())
        End If
    End Sub
End Module
