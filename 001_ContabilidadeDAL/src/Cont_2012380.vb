Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

''' <summary>
''' One-time update 2012.380. Run hands over to the base class's MotherRun, and the data changes are
''' in ChildRun.
''' </summary>
Friend Class Cont_2012380
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.380"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' School 1 and year 2019 are literals, and pkEscola is not used in this step.
        Call CheckRelNec_FolioErrado_2019(1, 2019)

        Dim r As New ContabilidadeDAL.DAL.AnoEconomicoConfService2

        Call r.CheckClassif010204A0A1_Duplicado_2019(1, _LogVersao)

        Call r.CheckClassifEconomicaEmFalta(1, 2019, False, _LogVersao)

        'Vamos actualizar as contas POC
        Call ValidaContas("0") 'Vai a 2012380

        ' Any error while creating the index is caught and discarded, so ChildRun ends normally
        ' either way.
        Try
            ' The name check against sysindexes lets the step run again without failing on an
            ' existing index.
            Dim StrSql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            StrSql &= "WHERE name = 'idx_MLancPOC_Esc_AnoE_FKRelASE') "
            StrSql &= "CREATE NONCLUSTERED INDEX [idx_MLancPOC_Esc_AnoE_FKRelASE] "
            StrSql &= "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico],[FK_RelacaoNecessidadeSASE]) "
            ' INCLUDE stores these columns in the index, so queries filtering on the three key
            ' columns need not read the table.
            StrSql &= "INCLUDE ([FK_Encargo],[DataLancamento],[CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[CreatedBy],[ModifiedOn],[ModifiedBy],[AnulacaoDePK_LancamentoPOC],[FK_FolhaCofre],[AlteracaoManual],[FK_ReqFundosMaterial],[FK_ReqFundosPessoal],[FK_GuiaMaterial],[FK_GuiaPessoal],[FK_FolhaVencimentos],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor],[FK_RelacaoNecessidade],[FK_POCEAmortizacoes],[FK_POCECargaHorVenc],[FK_EncargoSASE],[FK_ReceitaNaoCobrada],[FK_FolhaCofreSASE],[FK_BalancoValorSASE],[Fk_SaldosIniciais],[Fk_BalancoExistencias],[Fk_AquisicaoBens],[Fk_AbateBens],[AnoEncerrAnalitica],[TipoEncerrAbertura]) "
            SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        Catch ex As Exception
            Dim u As String = ""
        End Try

    End Sub


#Region "Funções auxiliares"

    Private Sub ValidaContas(ByVal Conta As String)

    End Sub

    ''' <summary>
    ''' Sets the last '_' part of the classification on each live ledger line of the selected Rel
    ''' Nec to the folio type found for that Rel Nec.
    ''' </summary>
    Private Sub CheckRelNec_FolioErrado_2019(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer)

        'Neste processo o objectivo é verificar se as Rel Nec que estão mal classificadas (Valor e Pessoal na mesma rel nec)
        'mas para as quais:
        '- Algumas as contas POC relativas ao Pessoal e Valor estão bem (Pessoal tem o ultimo caracter a 0 e Valor o ultimo caracter a 1)
        'mas outras estão mal (No caso do Pessoal o ultimo caracter é 1 em vez de 0)
        'portanto temos de as corrigir.

        'vamos obter apenas as Rel Nec que estão erradas
        Dim StrSql As String = "SELECT M_RelacaoNecessidadesValores.FK_RelacaoNecessidades,max(D_Folio.TipoFolio) AS Tipo "
        StrSql &= "FROM M_RelacaoNecessidades INNER JOIN "
        StrSql &= "M_RelacaoNecessidadesValores ON M_RelacaoNecessidades.PK_RelacaoNecessidades = M_RelacaoNecessidadesValores.FK_RelacaoNecessidades INNER JOIN "
        StrSql &= "D_Folio ON M_RelacaoNecessidadesValores.FK_Folio = D_Folio.PK_Folio "
        StrSql &= "WHERE (M_RelacaoNecessidades.FK_Escola = " & IdEscola & ") AND (M_RelacaoNecessidades.AnoEconomico = " & AnoEconomico & ") "
        StrSql &= "GROUP BY  M_RelacaoNecessidadesValores.FK_RelacaoNecessidades "
        ' Keeps only Rel Nec whose folios all share one TipoFolio, so max() returns that single
        ' type.
        StrSql &= "HAVING (COUNT(DISTINCT D_Folio.TipoFolio) = 1)"
        Dim dtRelNecErr As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        'Devemos continuar caso dtRelNecErr tenha linhas senão é porque não existem folhas de Cofre com as RelNecErr
        If dtRelNecErr.Rows.Count = 0 Then Exit Sub

        ' GROUP BY gives each Rel Nec once, so the dictionary keys are unique.
        Dim diRelNec As Dictionary(Of Integer, Integer) = dtRelNecErr.ToDictionary(Of Integer, Integer)("FK_RelacaoNecessidades", "Tipo")

        StrSql = "select m_lancamentopoc.PK_LancamentoPOC, m_lancamentopoc.ContaPOC, m_lancamentopoc.FK_RelacaoNecessidade "
        StrSql &= "from m_lancamentopoc LEFT OUTER JOIN M_LancamentoPOC La "
        StrSql &= "ON La.AnulacaoDePK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
        ' The self join drops lines that are annulments and lines that have an annulment pointing
        ' at them.
        StrSql &= "where (M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) AND (La.AnulacaoDePK_LancamentoPOC IS NULL) "
        ' diRelNec has at least one key here because of the early exit above.
        StrSql &= "and (m_lancamentopoc.FK_RelacaoNecessidade IN " & DAL.UtilService.BuildIN(diRelNec.Keys.Distinct().ToList, "") & ") and (m_lancamentopoc.anoeconomico = " & AnoEconomico & ") "
        Dim dtLancamentos As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        For Each Rel In diRelNec.Keys

            ' For example, folio type 1 gives "_1".
            Dim ContaFundos As String = "_" & diRelNec(Rel) 'uma conta elaborada sem a classificação orçamental
            For Each DRow As DataRow In dtLancamentos.Select("FK_RelacaoNecessidade = " & Rel & "")
                Dim IdLancamento As Integer = DRow.Try("PK_LancamentoPOC", 0)
                Dim ContaPoc As String = DRow.Try("ContaPOC", "")
                Dim ClassificacaoOrcamental As String = ""
                Dim arr() As String = Split(ContaPoc, "#")
                Dim arr2() As String
                If Not UBound(arr) = 0 Then
                    'Está conta correctamente com a classificação orçamental
                    arr2 = Split(arr(1), "_")
                    ' With fewer than four '_' parts the classification stays empty, and the
                    ' account is left unchanged.
                    If Not UBound(arr2) < 3 Then
                        ' Example: with ContaPOC "A#B_C_D_0", arr2 is {B, C, D, 0} and the
                        ' classification is "_0".
                        ClassificacaoOrcamental = "_" & arr2(3)
                    End If

                    'Se a Conta não tem o final do Requisição de Fundos actualizamos.
                    If ContaPoc.EndsWith(ContaFundos) Then
                        'Está correcta pois tem o final da RF
                    Else
                        Dim NovaConta As String = ContaPoc
                        If ClassificacaoOrcamental <> "" Then
                            Dim PosClassif As Integer = ContaPoc.LastIndexOf(ClassificacaoOrcamental, StringComparison.Ordinal)
                            NovaConta = ContaPoc.Substring(0, PosClassif) & ContaFundos & ContaPoc.Substring(PosClassif + ClassificacaoOrcamental.Length)
                        End If

                        ' Single quotes are doubled so the account stays one SQL literal.
                        ' ModifiedBy marks the rows this version changed.
                        StrSql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaConta, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & IdLancamento & ")"
                        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

                    End If
                Else

                    'Não está conta correctamente com a classificação orçamental
                End If

            Next

        Next


    End Sub

#End Region

    Public Overrides Function Version() As String
        Return "2012.380"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 24, 10, 43, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
