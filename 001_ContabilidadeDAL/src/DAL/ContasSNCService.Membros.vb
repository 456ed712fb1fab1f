' Stands in for ContasSNCService.InsertPlanoContasSNCBaseDados, whose source (the official SNC chart of accounts) is not in this repository.
Imports MilaLia.Core.[Shared]

Namespace DAL
    Partial Public Class ContasSNCService

        ''' <summary>
        ''' Would insert the official SNC chart of accounts of the year for the school. The official
        ''' chart it reads is not in this repository, so it raises NotSupportedException.
        ''' </summary>
        Public Sub InsertPlanoContasSNCBaseDados(IDEscola As Integer, Ano As Integer, Flag As Boolean, UtilizadorLOG As String, PBar As ProgressReporter, TamanhoBloco As Integer)
            Throw New NotSupportedException("InsertPlanoContasSNCBaseDados: o plano oficial de contas SNC não está neste repositório.")
        End Sub

    End Class
End Namespace
