' Stands in for ContasSNCService.InsertPlanoContasSNCBaseDados, the insert of the official SNC chart of the year into D_ContasPOC.
Imports MilaLia.Core.[Shared]
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class ContasSNCService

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

    End Class
End Namespace

Namespace DAL
    Partial Public Class ContasSNCService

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
