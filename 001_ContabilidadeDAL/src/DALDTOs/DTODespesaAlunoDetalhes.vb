' Pairs one DTODespesaAluno with its list of Detalhes rows and stores both references exactly as
' passed, without any checks.
Namespace DALDTOs
Public Class DTODespesaAlunoDetalhes
    Public Property Despesa As DTODespesaAluno
    Public Property Detalhes As List(Of DTODespesaAluno.Detalhes)

    Public Sub New(despesa As DTODespesaAluno, detalhes As List(Of DTODespesaAluno.Detalhes))
        Me.Despesa = despesa
        Me.Detalhes = detalhes
    End Sub
End Class
End Namespace
