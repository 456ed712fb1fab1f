' Stands in for the other product's SASE supplier service; only the members its callers here use.
Imports InovarServices.DALDTOs

Namespace InovarServices.SASE

    Public Class FornecedoresService

        ''' <summary>The supplier with that key, read as the general supplier service reads it; Nothing when there is none.</summary>
        Public Function GetDadosFornecedor(IDFornecedor As Integer) As DTOFornecedor
            Return GetDadosFornecedor(IDFornecedor, 0)
        End Function

        ''' <summary>As GetDadosFornecedor(IDFornecedor); a negative key names the same supplier.</summary>
        Public Function GetDadosFornecedor(IDFornecedor As Integer, IDEscola As Integer) As DTOFornecedor
            Return GLOBAL_.FornecedoresService.Ler("WHERE F.Pk_Fornecedor = @ID", "@ID", Math.Abs(IDFornecedor)).FirstOrDefault()
        End Function

    End Class

End Namespace
