' Stands in for ContasSNCService, the SNC chart-of-accounts service its callers use.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core.[Shared]
Imports ContabilidadeDAL.DALDTOs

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

        ''' <summary>
        ''' Inserts the official SNC chart of the year (the embedded "&lt;ano&gt;.zip" that
        ''' MapeadorPOC_Oficial reads, 2016 for earlier years) into D_ContasPOC, TamanhoBloco accounts
        ''' at a time, through UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes, which
        ''' skips a code the year already has. Flag True inserts only the active accounts.
        ''' </summary>
        Public Sub InsertPlanoContasSNCBaseDados(IDEscola As Integer, Ano As Integer, Flag As Boolean, UtilizadorLOG As String, PBar As ProgressReporter, TamanhoBloco As Integer)
            Dim Contas As List(Of DTOContas) = MapeadorPOC_Oficial.LoadEmbeddedZipPlanoContas($"{Math.Max(Ano, 2016)}.zip", System.Text.Encoding.UTF8, Flag, "", Ano)
            Dim nBlocos As Integer = CInt(Math.Ceiling(Contas.Count / TamanhoBloco))
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(0, nBlocos)
            For b As Integer = 0 To nBlocos - 1
                UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes(IDEscola, Ano, Contas.Skip(b * TamanhoBloco).Take(TamanhoBloco).ToList(), UtilizadorLOG)
                If PBar IsNot Nothing Then PBar.ReportProgress(b + 1, "", "Plano de contas SNC " & Ano)
            Next
        End Sub

        ''' <summary>
        ''' The 205 accounts of the year's official SNC chart (MapeadorPOC_Oficial), for the cash-sheet guides:
        ''' (account code, funding source, description), the source being the one each account is set for.
        ''' </summary>
        Public Function GetConta205_GuiasFolhaCofre_2018(Ano As Integer) As List(Of Tuple(Of String, String, String))
            Return (From c In MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano).Ativas
                    Where c._CodigoConta IsNot Nothing AndAlso c._CodigoConta.StartsWith("205")
                    Select Tuple.Create(c._CodigoConta, c._FonteFinanc, c._DescricaoConta)).ToList()
        End Function

        ''' <summary>
        ''' The 751 (treasury transfer) accounts of the year's official SNC chart (MapeadorPOC_Oficial), for the
        ''' material requisitions and cash-sheet guides: (account code, classification, funding source, funding
        ''' source written as in the SNC accounts).
        ''' </summary>
        Public Function GetConta751_ReqMatGuiasFolhaCofre_2018(Ano As Integer) As List(Of Tuple(Of String, String, String, String))
            Return (From c In MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano).Ativas
                    Where c._CodigoConta IsNot Nothing AndAlso c._CodigoConta.StartsWith("751")
                    Select Tuple.Create(c._CodigoConta, c._Classificacao, c._FonteFinanc, MapeadorPOC_Oficial.GetNumFFParaContaSNC(c._FonteFinanc, Ano))).ToList()
        End Function

    End Class
End Namespace
