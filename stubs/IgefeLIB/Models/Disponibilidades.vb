' Stands in for the other product's available funds read from the IGEFE service.
Namespace IgefeLIB.Models

    Public Enum ModuloDisponibilidades
        ASE
    End Enum

    Public Class DadosDisponibilidades
        Public Property disponibilidades As List(Of Disponibilidade)
    End Class

    Public Class Disponibilidade
        Public Property modulo As String
        Public Property medida As String
        Public Property fofi As Integer
        Public Property cer As String
    End Class

End Namespace
