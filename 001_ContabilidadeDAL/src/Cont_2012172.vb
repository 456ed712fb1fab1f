' Adds missing ledger entries for paid 2016 fund requisitions of funding source 119. ChildRun
' first loads the non-zero paid totals per requisition, activity and rubric, then the live
' FCREQMATE entries of 2016, and matches the two by requisition key in memory. A requisition can
' have entries but none whose account holds the '#119_' part that GetConta builds. In that case
' its first entry is copied twice through CriaRegisto, once on a '025' account and once on a '024'
' account, both built from the rubric and the activity.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012172
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Only paid lines (DataPagamento set) are summed. HAVING drops groups that net to zero, so
        ' a line of 100 and a reversal of -100 under the same requisition, activity and rubric
        ' produce no row.
        Dim Query = "SELECT SUM(M_RequisicaoFundosRubricas.Valor) AS Valor, M_RequisicaoFundos.PK_RequisicaoFundos, D_Atividade.NumAtividade, D_RubricasContabilidade.Rubrica "
        Query += "FROM M_RequisicaoFundos INNER JOIN "
        Query += "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        Query += "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        Query += "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
        Query += "D_RubricasContabilidade ON M_RequisicaoFundosRubricas.FK_RubricaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade "
        Query += "WHERE (D_FonteFinanciamento.NumFonteFinanciamento = 119) AND (M_RequisicaoFundos.AnoEconomico = 2016) AND "
        Query += "(NOT (M_RequisicaoFundosRubricas.DataPagamento IS NULL)) "
        Query += "GROUP BY M_RequisicaoFundos.PK_RequisicaoFundos, D_Atividade.NumAtividade, D_RubricasContabilidade.Rubrica "
        Query += "HAVING (SUM(M_RequisicaoFundosRubricas.Valor) <> 0) "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

        ' Keeps only entries that are not annulments themselves and that no 2016 FCREQMATE
        ' annulment points back to. Every key CriaRegisto copies from therefore has a NULL
        ' AnulacaoDePK_LancamentoPOC, and the copies are not annulments either.
        Query = "SELECT PK_LancamentoPOC, ContaPOC, ValorDebito, ValorCredito, FK_ReqFundosMaterial "
        Query += "FROM M_LancamentoPOC "
        Query += "WHERE (CodigoTipoLancamento = 'FCREQMATE') AND (AnulacaoDePK_LancamentoPOC IS NULL) AND (PK_LancamentoPOC NOT IN "
        Query += "(SELECT AnulacaoDePK_LancamentoPOC "
        Query += "FROM M_LancamentoPOC AS M_LancamentoPOC_1 "
        Query += "WHERE (AnoEconomico = 2016) AND (AnulacaoDePK_LancamentoPOC > 0) AND (CodigoTipoLancamento = 'FCREQMATE'))) AND (AnoEconomico = 2016) "

        Dim DtLanc = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

        For Each R As DataRow In Dt.Rows
            Dim PK = DataRows.Try(Of Integer)(R, "PK_RequisicaoFundos", 0)

            ' A requisition that already has an entry with the '#119_' part produced by GetConta
            ' counts as done. Only requisitions without such an entry get new records.
            Dim Rows = DtLanc.Select("FK_ReqFundosMaterial = " & PK & " AND ContaPOC LIKE '%#119_%'")
            If Rows Is Nothing OrElse Rows.Count = 0 Then
                'POSSIVELMENTE N TEM RUBRICA, TALVEZ FOI-SE?

                Rows = DtLanc.Select("FK_ReqFundosMaterial = " & PK & "")
                ' A requisition with no FCREQMATE entry at all has no row to copy from and is
                ' skipped.
                If Rows Is Nothing OrElse Rows.Count = 0 Then Continue For

                ' Only the first matching entry serves as the template. Its dates, numbering,
                ' school and other keys are carried over unchanged by CriaRegisto.
                Dim LancPK = DataRows.Try(Of Integer)(Rows(0), "PK_LancamentoPOC", 0)

                Dim Activ = DataRows.Try(Of String)(R, "NumAtividade", "0")
                Dim Rubrica = DataRows.Try(Of String)(R, "Rubrica", "")
                Dim Valor = Math.Round(DataRows.Try(Of Double)(R, "Valor", 0), 2)

                ' Both accounts share the GetConta suffix. For example, rubric '02.01.02' with
                ' activity '5' gives '02527#119_5_' and '02427#119_5_'.
                Dim DebitoEvo = "025" & GetConta(Rubrica, Activ)
                Dim CreditoEvo = "024" & GetConta(Rubrica, Activ)

                'CRIA REGISTO ANULACAO CREDITO
                CriaRegisto(LancPK, DebitoEvo, Valor, 0)


                'CRIA REGISTO NORMAL DEBITO
                CriaRegisto(LancPK, CreditoEvo, 0, Valor)

            End If
        Next
    End Sub

    ''' <summary>
    ''' The first dot-separated part of the rubric picks the prefix: below 7 gives '27', otherwise
    ''' '77'. The prefix is followed by '#119_', the activity and an underscore. A non-numeric first
    ''' part makes CInt throw out of ChildRun.
    ''' </summary>
    Private Function GetConta(Classificacao As String, Activ As String) As String
        Dim Ok = False

        Dim Arr = Split(Classificacao, ".")
        Dim C = CInt(Arr(0))
        Ok = C < 7
        If Ok Then
            Return "27#119_" & Activ & "_"
        Else
            Return "77#119_" & Activ & "_"
        End If
    End Function


    ''' <summary>
    ''' Duplicates the entry with key PK through INSERT ... SELECT. It keeps every listed column but
    ''' replaces the account, the debit and credit values and the audit fields. If no entry has that
    ''' key, nothing is inserted.
    ''' </summary>
    Private Sub CriaRegisto(PK As Integer, Conta As String, ValorDebito As Double, ValorCredito As Double)
        Dim Query = "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
        Query += "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
        Query += "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
        Query += "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
        Query += "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
        ' CStr follows the current culture, so a decimal comma is swapped for a point to keep the
        ' literal valid SQL; for example, 12,5 becomes 12.5.
        Query += "SELECT FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, '" & Conta & "' AS ContaPOC, " & Replace(CStr(ValorDebito), ",", ".") & " AS ValorDebito, " & Replace(CStr(ValorCredito), ",", ".") & " AS ValorCredito, "
        ' The fixed label in CreatedBy and ModifiedBy marks the rows inserted by this update and
        ' matches the value returned by Version.
        Query += "GETDATE() AS CreatedOn, 'Atualizacao 2012.172' AS CreatedBy, GETDATE() AS ModifiedOn, 'Atualizacao 2012.172' AS ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
        Query += "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
        Query += "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
        Query += "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens "
        Query += "FROM M_LancamentoPOC "
        Query += "WHERE (PK_LancamentoPOC = " & PK & ")"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.172"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 11, 17, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
