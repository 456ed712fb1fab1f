Imports System
Imports System.IO

' Plays the web application's part: calls the library's classes and prints what came back.
Module Program
    Sub Main()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "contab-example")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "balancete.txt"), "Balancete de 2024: 1234,56")

        ' Zip: compress a file with a password and decompress it again
        Dim ok As Boolean = ContabilidadeDAL.Zip.Compress(folder, "balancete.txt", "balancete.zip", "segredo")
        Dim target As String = Path.Combine(folder, "extraido")
        ContabilidadeDAL.Zip.DeCompress(Path.Combine(folder, "balancete.zip"), target, "segredo")
        Console.WriteLine("Zip.Compress: " & ok)
        Console.WriteLine("Zip.DeCompress: " & File.ReadAllText(Path.Combine(target, "balancete.txt")))
    End Sub
End Module
