' Remaps account codes (ContaPOC) on the 2017 ledger entries in the accounting database as a
' one-off data update. ChildRun builds a single batch of UPDATE statements on M_LancamentoPOC and
' sends it in one call. Each statement selects rows by year, entry type and old account, and
' sometimes also by description, then writes a new account code. ChildRun next runs
' AtualizaLancamentos4236_para_42361, which moves account 4236 to 42361 in both the entries and
' the final balances, and then calls UpdateLancamentosFolhasV. Every changed row gets ModifiedOn
' set to the server time and ModifiedBy set to _LogVersao, so the affected rows can be found
' afterwards.
Imports MilaLia.Core

Partial Friend Class Cont_2012241
    Inherits AtualizacaoHelper
    Implements IUpdateBD


    ''' <summary>
    ''' Written into ModifiedBy by every UPDATE here. It is spliced into the SQL text as a quoted
    ''' literal, so a single quote inside it would break every statement.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.241"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        '1. atualizar uma conta em concreto em lancamentos de abertura
        '7413122
        '7423122

        '2. RENUMERAR A conta 7414 prre tabeex para 7413 e 7423
        '7414121-Cofres » Cofre Geral
        '7414131-Bancos Conta DO
        '7414141-Cofres » Valores não presentes
        '7423121-Cofres Geral » Cofre geral
        '7424121-Cofres Geral » Cofre geral


        Dim sSQL As String
        ' Each statement ends with "; " so the strings can be appended into one batch. No target
        ' code equals the source code of any later statement, so changes do not chain. Running the
        ' batch again finds nothing left to change.
        sSQL = "UPDATE M_LancamentoPOC SET ContaPOC = '7413122', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74142'); "

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7423122', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74242'); "

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7413121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
           " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74141'); "

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7423121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74241'); "

        ' This is the only 7439 remap, and it applies only when the description starts with the
        ' given text. The trailing % allows any suffix after 06.06.03.01., so other 7439 entries
        ' keep their account.
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7423121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '7439') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.06.03.01.%'); "

        ' 3 atualizar a 742111
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '742111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74211') AND (DescricaoLancamento = 'ReqP'); "

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '741111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74111') AND (DescricaoLancamento = 'ReqP'); "


        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '742311', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74231') AND (DescricaoLancamento = 'ReqP'); "

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '741311', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74131') AND (DescricaoLancamento = 'ReqP'); "

        '3.A conta 5911 deve ser trocada por 59111

        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '59111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'GUIASREPSALDO') AND (ContaPOC = '5911'); "

        '4.TArefas em lote - correr este script


        '4.1
        '5.1Correr script
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'74221#','7422119#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (ContaPOC LIKE '74221#%') AND (DescricaoLancamento LIKE '%06.03.07.99.%'); "

        ' REPLACE swaps the prefix and keeps whatever follows the '#'. For example, '74121#5'
        ' becomes '7412119#5'. The new value no longer matches LIKE '74121#%', so a rerun leaves
        ' it alone. In SQL Server LIKE, '#' is an ordinary character.
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'74121#','7412119#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (ContaPOC LIKE '74121#%') AND (DescricaoLancamento LIKE '%06.03.07.99.%'); "


        '5.2. o lançamento de anulação da requisição material - acção 059161-06.02.03.00.00 - folha de cofre é repetida;
        'deve ser alterada a descrição contabilística de 25111510121 para 251111510131.
        ' SELECCIONAR OS REGISTOS COM O DESCRITIVO: Folha Cofre Registo Requisição Material - 06.02.03 00
        ' E ALTERAR O CÓDIGO DE 25111510121 para 251111510131
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '251111510131', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25111510121') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.02.03 00'); "

        '5.3. retirar o ponto mil
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '622159', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'RDF') AND (ContaPOC = '62215'); "

        '5.4. A conta 2511107299 é uma conta âncora das folhascofre F.C 050243, deve ser alterada para 25111072072.
        sSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '25111072072', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'" & _
               " WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5') AND (ContaPOC = '2511107299') AND (DescricaoLancamento = 'FF-123019 » ALIM. ALOJ. (07.02.07.01.10)'); "

        ' The whole batch goes over the Contabilidade connection in a single call. SQL.EmptyParam
        ' is passed because all values are already embedded in the text.
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        '6. las contas 4236 do balanço inicial .. estao agora com 42361 pelos comprometidos , 
        AtualizaLancamentos4236_para_42361()   '4236 ==> 42361
        ' Runs after both the batch and the 4236 move, so it sees their results.
        UpdateLancamentosFolhasV()             ' 4261 ==>4216 v

    End Sub

    ''' <summary>
    ''' Moves account 4236 to 42361 in two steps: first in the 2017 opening-balance and RDF entries,
    ''' then in the 2017 final balances, so the two tables stay consistent.
    ''' </summary>
    Private Sub AtualizaLancamentos4236_para_42361()
        Dim sSQL As String

        sSQL = "UPDATE M_LancamentoPOC SET m_lancamentopoc.ContaPOC='42361', m_lancamentopoc.ModifiedOn=GETDATE(),m_lancamentopoc.ModifiedBy='" & _LogVersao & "' "
        ' The self-join looks for an entry that cancels this one. With a LEFT join, the La columns
        ' are NULL when no such entry exists.
        sSQL &= "FROM m_lancamentopoc LEFT OUTER JOIN m_lancamentopoc La ON La.AnulacaoDePK_LancamentoPOC=m_lancamentopoc.PK_LancamentoPOC "
        ' Dots are stripped before comparing, so '42.36' and '4236' both match. '42361' does not
        ' match, which keeps a second run from changing anything.
        sSQL &= "WHERE m_lancamentopoc.anoeconomico=2017 AND REPLACE(m_lancamentopoc.contapoc,'.','')='4236' "
        sSQL &= "AND m_lancamentopoc.CodigoTipoLancamento IN('SALDOSINICIASV2','RDF') "
        ' Restricted to entries of school 1.
        sSQL &= "AND m_lancamentopoc.FK_Escola=1 "
        ' Excludes rows that are themselves cancellations and rows that another entry cancels, so
        ' only live entries move to 42361.
        sSQL &= "AND m_lancamentopoc.AnulacaoDePK_LancamentoPOC IS NULL AND La.AnulacaoDePK_LancamentoPOC IS NULL "

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)


        ' Applies the same remapping to the final balances so they agree with the entries just
        ' changed.
        sSQL = "UPDATE M_ContaPOCSaldoFinal SET M_ContaPOCSaldoFinal.ContaPOC='42361',M_ContaPOCSaldoFinal.ModifiedOn=GETDATE(),M_ContaPOCSaldoFinal.ModifiedBy='" & _LogVersao & "' "
        ' The balance table holds only a key to the economic year, so this join is what lets the
        ' filter use Ano = 2017.
        sSQL &= "FROM M_ContaPOCSaldoFinal INNER JOIN D_AnoEconomico "
        sSQL &= "ON D_AnoEconomico.PK_AnoEconomico=M_ContaPOCSaldoFinal.FK_AnoEconomico "
        sSQL &= "WHERE REPLACE(M_ContaPOCSaldoFinal.ContaPOC,'.','') = '4236' AND D_AnoEconomico.Ano=2017"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)
    End Sub


End Class
