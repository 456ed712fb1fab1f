' Creates a revenue heading of type SaldosAnoAnterior, code 16.01.03.01.10, for a fixed list of
' financing sources in every year from 2018 on. It then passes fifteen 245 account codes with flag
' 0 to UpdateContasPOC_Ativo_NAtivo. Finally it rewrites the account prefix on 2018
' RECEITANAOCOBRADA postings. The years come from D_FonteFinanciamento, so a year appears only
' once it has at least one source. The account calls and the posting rewrite use fixed year 2018.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012335
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.335"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS

        Dim listaFFSanasEstrangeiros As List(Of Integer) = {113, 119, 121, 123, 129, 243, 282, 288, 121019, 123019, 129019, 243019, 288019}.ToList

        ' DISTINCT yields each year once, so each year and source pair gets one call; with years
        ' 2018 and 2019 the inner loop makes 2 × 13 = 26 calls.
        Dim sSQL As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2018 "
        Dim DTFF As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        For Each drFF As DataRow In DTFF.Rows

            Dim anoEconomico As Integer = drFF.Try("AnoEconomico", 0)

            ' A year read back as 0, the fallback value given to Try, is skipped rather than
            ' getting headings for year 0.
            If anoEconomico = 0 Then Continue For

            For Each FF As Integer In listaFFSanasEstrangeiros

                ' Every source gets the same code and descriptions; only the source number and the
                ' year vary between calls.
                Call DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FF, TipoRubricaReceita.SaldosAnoAnterior, "16.01.03.01.10", "Saldo Orçamental na Posse do Serviço (ME)", "Saldo P. Serviço", anoEconomico, _LogVersao)

            Next

        Next

        'TRANSICAO CONTAS 0 -> 1
        'RECEITA DOS SANAS ESTRANGEIROS
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245111123", 0, _LogVersao, 2018)
        ' The fifteen codes combine the prefixes 245111, 245112, 245121, 245122 and 245211 with
        ' the suffixes 123, 129 and 243, and all pass flag 0.
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245111129", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245111243", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245112123", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245112129", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245112243", 0, _LogVersao, 2018)

        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245121123", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245121129", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245121243", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245122123", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245122129", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245122243", 0, _LogVersao, 2018)

        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245211123", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245211129", 0, _LogVersao, 2018)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("245211243", 0, _LogVersao, 2018)

        'TRANSICAO LANCAMENTOS POC 
        sSQL = "UPDATE M_LancamentoPOC SET ContaPoc = REPLACE(ContaPOC, '712042#','712041#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (AnoEconomico = 2018) AND (ContaPOC LIKE '712042#%'); "
        ' Each statement matches ContaPOC beginning with the old code followed by #, so a longer
        ' code such as 7120241 is not caught; REPLACE then swaps that text, so 712024#5 becomes
        ' 71129#5.
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPoc = REPLACE(ContaPOC, '712024#','71129#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (AnoEconomico = 2018) AND (ContaPOC LIKE '712024#%'); "
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPoc = REPLACE(ContaPOC, '712023#','71121#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (AnoEconomico = 2018) AND (ContaPOC LIKE '712023#%'); "
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPoc = REPLACE(ContaPOC, '701062#','7511231#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (AnoEconomico = 2018) AND (ContaPOC LIKE '701062#%') "
        ' The four statements go as one batch through a single SQL.X call. None of the new
        ' prefixes equals an old prefix of a later statement, so the order does not change the
        ' result.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.335"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 3, 9, 36, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
