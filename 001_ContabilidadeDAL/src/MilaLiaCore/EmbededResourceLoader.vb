' Stands in for MilaLia.Core.EmbededResourceLoader, the core library's reader of text files embedded in an assembly.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text

Namespace Global.MilaLia.Core

    Public NotInheritable Class EmbededResourceLoader

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The text of the resource embedded in the calling assembly whose name is fileName or ends
        ''' with "." and fileName (resources carry the project's namespace and folders before it).
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Function LoadEmbeddedText(fileName As String, encoding As Encoding) As String
            Dim asm As Assembly = Assembly.GetCallingAssembly()
            Dim nome As String = asm.GetManifestResourceNames().FirstOrDefault(
                Function(n) n.Equals(fileName, StringComparison.OrdinalIgnoreCase) OrElse n.EndsWith("." & fileName, StringComparison.OrdinalIgnoreCase))
            If nome Is Nothing Then Throw New FileNotFoundException("No embedded resource " & fileName & " in " & asm.GetName().Name & ".", fileName)
            Using s As Stream = asm.GetManifestResourceStream(nome)
                Using r As New StreamReader(s, encoding)
                    Return r.ReadToEnd()
                End Using
            End Using
        End Function

    End Class

End Namespace
