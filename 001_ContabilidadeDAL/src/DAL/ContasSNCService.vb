' Stands in for ContasSNCService, the SNC chart-of-accounts service its callers use and no first-commit file declares.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Public Class ContasSNCService

        ''' <summary>
        ''' Cria a conta de fornecedor se não existe (ou ativa-a); a criação é a de AuxiliosContasService.
        ''' </summary>
        Public Sub CriarContaFornecedor(AnoEconomico As Integer, IdEscola As Integer, Conta As String, DescricaoDaConta As String, UtilizadorLog As String)
            Call New AuxiliosContasService().CriarContaFornecedor(AnoEconomico, IdEscola, Conta, DescricaoDaConta, UtilizadorLog)
        End Sub

        ''' <summary>
        ''' Cria a conta de cliente se não existe (ou ativa-a), pela mesma rotina de criação de contas.
        ''' </summary>
        Public Sub CriarContaCliente(AnoEconomico As Integer, IdEscola As Integer, Conta As String, DescricaoDaConta As String, UtilizadorLog As String)
            Call New AuxiliosContasService().CriarContaFornecedor(AnoEconomico, IdEscola, Conta, DescricaoDaConta, UtilizadorLog)
        End Sub

        ''' <summary>
        ''' NIF do fornecedor, funcionário ou aluno do encargo (FornecedorService.GetNifFornecedorDoCompromisso).
        ''' </summary>
        Public Function GetNIFdoFornecedordoEncargo(fKFornecedor As Integer, fkPessoal As Integer, fkAluno As Integer) As String
            Return New FornecedorService().GetNifFornecedorDoCompromisso(fKFornecedor, fkAluno, fkPessoal)
        End Function

        ''' <summary>
        ''' Copia o plano de contas da escola do ano anterior para o ano novo; as contas que já existem no ano novo ficam como estão.
        ''' </summary>
        Public Sub CopyPlanoContasSNCNovoAno(IDEscola As Integer, AnoAnterior As Integer, NovoAno As Integer, UtilizadorLOG As String)
            Dim Colunas As String = "FK_Escola, CodigoConta, Descricao, Ativa, Deleted, Classificacao, ClassificacaoAA, PCC, PCL, AlteracaoEscola, ContaIGEFEOficial, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo"
            Dim strSql As String = "INSERT INTO " & Tables.D_ContasPOC & " (" & Colunas & ", AnoCivil, CreatedOn, CreatedBy) "
            strSql &= "SELECT " & Colunas & ", @NovoAno, GETDATE(), @UtilizadorLOG FROM " & Tables.D_ContasPOC & " A "
            strSql &= "WHERE (A.AnoCivil = @AnoAnterior) AND (A.FK_Escola = @IDEscola) AND (ISNULL(A.Deleted,0) = 0) "
            strSql &= "AND NOT EXISTS (SELECT 1 FROM " & Tables.D_ContasPOC & " N WHERE (N.AnoCivil = @NovoAno) AND (N.FK_Escola = A.FK_Escola) AND (N.CodigoConta = A.CodigoConta))"
            SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoAnterior", AnoAnterior), SQL.Parameter("IDEscola", IDEscola))
        End Sub

    End Class
End Namespace
