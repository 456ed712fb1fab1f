' Stands in for the other product's string extensions: ForcaStringComZeros pads a code on the right with zeros up to a length.
Imports System.Runtime.CompilerServices

Namespace Inovar.MOD.Util

    Public Module Extencoes

        ''' <summary>Pads on the right with zeros up to tamanho; longer values come back unchanged.</summary>
        <Extension()>
        Public Function ForcaStringComZeros(valor As String, tamanho As Integer) As String
            If valor Is Nothing Then valor = ""
            Return valor.PadRight(tamanho, "0"c)
        End Function

    End Module

End Namespace
