' Stands in for ContasOrcamentoService, the budget-postings service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
    Public Class ContasOrcamentoService

        ''' <summary>
        ''' Lançamentos sem os anulados nem as anulações (ContasService.GetLancamentosSemAnulacoes).
        ''' </summary>
        Public Shared Function GetLancamentosSemAnulacoes(ByVal LstLancamPOC As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return ContasService.GetLancamentosSemAnulacoes(LstLancamPOC)
        End Function

        ''' <summary>
        ''' Linhas dos lançamentos POC do ano (tabela de GetTableNameLancamentosPOC) dos tipos indicados e com data
        ''' entre DataInicio e DataFim. Não filtra a escola: os chamadores filtram pelas PKs de encargos, relações de
        ''' necessidades e folhas de cofre (ContasService.GetLancamentoContaPOC_Encargos_ParaOrcamentos e irmãs).
        ''' </summary>
        Public Shared Function GetLancamentoContaPOC_ParaOrcamentos(ListaTiposMovimentos As List(Of String), DataInicio As Date, DataFim As Date, AnoEconomico As Integer) As DataTable
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim Parametros As New List(Of SqlClient.SqlParameter)
            Parametros.Add(SQL.Parameter("AnoEconomico", AnoEconomico))
            Parametros.Add(SQL.Parameter("DataInicio", DataInicio.Date))
            Parametros.Add(SQL.Parameter("DataFim", DataFim.Date))
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) BETWEEN @DataInicio AND @DataFim "
            sSQL &= FiltroTipos(T, ListaTiposMovimentos, Parametros)
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Return SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros.ToArray())
        End Function

        ''' <summary>
        ''' Lançamentos de orçamento da despesa da escola e do ano, dos tipos indicados, com data entre DataInicio e
        ''' DataFim, das linhas (E_OrcamentoValores) indicadas. _PKOrigem e _PkOrcVal levam FK_OrcamentoDespesaValor.
        ''' </summary>
        Public Function GetLancamentosPOCOrcamentoDespesas(IDEscola As Integer, AnoEconomico As Integer, LPKsOrcamentoValor As List(Of Integer), LTiposLancamentos As List(Of String),
                                                           LContas As List(Of DTOContas), DataInicio As Date, DataFim As Date) As List(Of DTOLancamentoContaPOC)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim Parametros As New List(Of SqlClient.SqlParameter)
            Parametros.Add(SQL.Parameter("IDEscola", IDEscola))
            Parametros.Add(SQL.Parameter("AnoEconomico", AnoEconomico))
            Parametros.Add(SQL.Parameter("DataInicio", DataInicio.Date))
            Parametros.Add(SQL.Parameter("DataFim", DataFim.Date))
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "FK_Escola = @IDEscola AND " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "AND " & T._NomeTabelaPCampos & "FK_OrcamentoDespesaValor > 0 "
            sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) BETWEEN @DataInicio AND @DataFim "
            sSQL &= FiltroTipos(T, LTiposLancamentos, Parametros)
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros.ToArray())

            Dim DcContas As New Dictionary(Of String, String)
            If LContas IsNot Nothing Then
                For Each c As DTOContas In LContas
                    Dim k As String = Replace(c._CodigoConta, ".", "")
                    If k IsNot Nothing AndAlso Not DcContas.ContainsKey(k) Then DcContas.Add(k, c._DescricaoConta)
                Next
            End If
            Dim PKs As New HashSet(Of Integer)(LPKsOrcamentoValor)
            Return BuildLancamentosOrcamento(DcContas, DT).FindAll(Function(x) PKs.Contains(x._FKOrcamentoDespesaValor))
        End Function

        ''' <summary>
        ''' Lançamentos de orçamento da despesa das linhas (E_OrcamentoValores) do orçamento IDOrcamento, com data entre
        ''' DataInicio e DataFim (tabela do ano de DataInicio).
        ''' </summary>
        Public Function GetLancamentosPOCOrcamentoDespesas(IDOrcamento As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOLancamentoContaPOC)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "FK_OrcamentoDespesaValor IN (SELECT " & E_OrcamentoValores.Columns.PK_OrcamentoValor & " FROM " & Tables.E_OrcamentoValores & " "
            sSQL &= "WHERE " & E_OrcamentoValores.Columns.FK_Orcamento & " = @IDOrcamento) "
            sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) BETWEEN @DataInicio AND @DataFim "
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDOrcamento", IDOrcamento),
                                        {SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date)})
            Return BuildLancamentosOrcamento(Nothing, DT)
        End Function

        ''' <summary>
        ''' Lançamentos POC dos tipos indicados (folhas de vencimento e folha de cofre) com data entre DataInicio e DataFim,
        ''' lidos por GetLancamentoContaPOC_ParaOrcamentos, com a descrição da conta de DcContas.
        ''' </summary>
        Public Function GetLancamentoContaPOC_ParaOrcamentosPessoal(DcContas As Dictionary(Of String, String), ListaTiposMovimentos As List(Of String), DataInicio As Date, DataFim As Date, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim DT As DataTable = GetLancamentoContaPOC_ParaOrcamentos(ListaTiposMovimentos, DataInicio, DataFim, AnoEconomico)
            Dim CS As New ContasService
            Dim Res As New List(Of DTOLancamentoContaPOC)
            For Each r As DataRow In DT.Rows
                Res.Add(CS.BuildDTOLancamentoPOC(DcContas, r))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Lançamentos de orçamento da receita do ano, das linhas (E_OrcamentoReceitaValores) do orçamento da receita
        ''' FKOrcamentoReceita. _PKOrigem e _PkOrcVal levam FK_OrcamentoReceitaValor. Nenhum chamador mostra o que o
        ''' terceiro argumento seleciona: lê sempre todos os lançamentos dessas linhas.
        ''' </summary>
        Public Function GetLancamentosPOCOrcamentoReceitas(AnoEconomico As Integer, FKOrcamentoReceita As Integer, Flag As Boolean) As List(Of DTOLancamentoContaPOC)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "AND " & T._NomeTabelaPCampos & "FK_OrcamentoReceitaValor IN (SELECT " & E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor & " FROM " & Tables.E_OrcamentoReceitaValores & " "
            sSQL &= "WHERE " & E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita & " = @FKOrcamentoReceita) "
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico),
                                        {SQL.Parameter("FKOrcamentoReceita", FKOrcamentoReceita)})
            Dim FKFonteFinanc As Integer = New E_OrcamentoReceita(FKOrcamentoReceita).FK_FonteFinanciamento
            Dim Res As List(Of DTOLancamentoContaPOC) = BuildLancamentosOrcamento(Nothing, DT)
            For Each L As DTOLancamentoContaPOC In Res
                L._PKOrcamentoReceita = FKOrcamentoReceita
                L.FKFonteFinanciamento = FKFonteFinanc
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Lançamentos de orçamento da receita da escola e do ano, do tipo indicado, das linhas (E_OrcamentoReceitaValores)
        ''' indicadas. _PKOrigem e _PkOrcVal levam FK_OrcamentoReceitaValor.
        ''' </summary>
        Public Function GetLancamentosPOCOrcamentoReceitas(IDEscola As Integer, AnoEconomico As Integer, LPKsOrcamentoReceitaValor As List(Of Integer), CodigoTipoLancamento As String) As List(Of DTOLancamentoContaPOC)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "FK_Escola = @IDEscola AND " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "AND " & T._NomeTabelaPCampos & "CodigoTipoLancamento = @CodigoTipoLancamento AND " & T._NomeTabelaPCampos & "FK_OrcamentoReceitaValor > 0 "
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola),
                                        {SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("CodigoTipoLancamento", CodigoTipoLancamento)})
            Dim PKs As New HashSet(Of Integer)(LPKsOrcamentoReceitaValor)
            Return BuildLancamentosOrcamento(Nothing, DT).FindAll(Function(x) PKs.Contains(x._FKOrcamentoReceitaValor))
        End Function

        ''' <summary>
        ''' Se a linha da receita é a de pessoal: a receita do Estado -1007 ("Receitas Correntes - Pessoal",
        ''' "06.03.01.DP.00"), que SNCOrcamentoService.CheckRubricasEmFalta_OrcReceita_FF111 junta para a FF 111 nos anos.
        ''' </summary>
        Public Function CheckRubricaOrcamentoReceitaPessoal(AnoEconomico As Integer, NumFF As String, FKReceitaEstado As Integer, Rubrica As String) As Boolean
            Return FKReceitaEstado = -1007
        End Function

        ''' <summary>
        ''' Lançamentos POC da escola com data entre DataInicio e DataFim (ContasService.GetLancamentoContaPOC); o mapa
        ''' POCE005 escolhe deles as contas mapeadas.
        ''' </summary>
        Public Function getMovimentosPOC_POCE005(IDEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOLancamentoContaPOC)
            Return New ContasService().GetLancamentoContaPOC(IDEscola, DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Grava os lançamentos de uma linha do orçamento da despesa pela rotina de 2018
        ''' (SNCOrcamentoService.SaveLancamentoPOCOrcamentoDespesa_2018, que tem a mesma assinatura).
        ''' </summary>
        Public Sub SaveLancamentoPOCOrcamentoDespesa(FKEscola As Integer, AnoEconomico As Integer, FKOrcamentoDespesaValor As Integer, Ldto As List(Of DTOLancamentoContaPOC),
                                                     UtilizadorLOG As String, LdtoInicialAnulacao As List(Of DTOLancamentoContaPOC))
            Call New SNCOrcamentoService().SaveLancamentoPOCOrcamentoDespesa_2018(FKEscola, AnoEconomico, FKOrcamentoDespesaValor, Ldto, UtilizadorLOG, LdtoInicialAnulacao)
        End Sub

        ''' <summary>
        ''' Grava os lançamentos de uma linha do orçamento da receita pela rotina que a substitui
        ''' (SNCOrcamentoService.SaveLancamentoPOCOrcamentoReceita_2018, que tem a mesma assinatura).
        ''' </summary>
        Public Sub SaveLancamentoPOCOrcamentoReceita(FKEscola As Integer, AnoEconomico As Integer, FKOrcamentoReceitaValor As Integer, Ldto As List(Of DTOLancamentoContaPOC),
                                                     LdtoInicialAnulacao As List(Of DTOLancamentoContaPOC), UtilizadorLOG As String)
            Call New SNCOrcamentoService().SaveLancamentoPOCOrcamentoReceita_2018(FKEscola, AnoEconomico, FKOrcamentoReceitaValor, Ldto, LdtoInicialAnulacao, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Lançamento (por gravar) do valor inicial da despesa, juntado a LRegistos, que é devolvida: D 022 / C 021 e
        ''' D 021 / C 024 (021 saldada, como pede CheckSaldoConta021_ParaGravarOrcDesp; 022 a débito e 024 a crédito, como lêem
        ''' GetValorOrcamentoDespesaParaGravar_2018 e GetSaldoConta024_ParaGravarOrcDesp).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, IDAtiv As Integer,
                                                                    FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Dim NumFF As String = New D_FonteFinanciamento(IDFF).NumFonteFinanciamento
            Dim NumAtiv As String = New D_Atividade(IDAtiv).NumAtividade
            Return CreateLancamentosPOCOrcamentoDespesa(Ano, DataLancamento, Valor, NumFF, NumAtiv, FKClassif, Classif, OrigemLancamento.ORCDESPINIC, "Valor Inicial",
                                                        {"022", "021", "021", "024"}, LRegistos)
        End Function

        ''' <summary>
        ''' Lançamento (por gravar) de reforço da despesa, juntado a LRegistos: D 022 / C 02311 e D 02312 / C 024
        ''' (AlteracoesOrcamentaisService lê o reforço a crédito na 02311).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoDespesaReforco(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                    FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return CreateLancamentosPOCOrcamentoDespesa(Ano, DataLancamento, Valor, NumFF, NumAtiv, FKClassif, Classif, OrigemLancamento.ORCDESPREF, "Reforco",
                                                        {"022", "02311", "02312", "024"}, LRegistos)
        End Function

        ''' <summary>
        ''' Lançamento (por gravar) de anulação da despesa, juntado a LRegistos: D 02321 / C 022 e D 024 / C 02322
        ''' (AlteracoesOrcamentaisService lê a anulação a débito na 02321).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoDespesaAnulacao(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                     FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return CreateLancamentosPOCOrcamentoDespesa(Ano, DataLancamento, Valor, NumFF, NumAtiv, FKClassif, Classif, OrigemLancamento.ORCDESPANUL, "Anulacao",
                                                        {"02321", "022", "024", "02322"}, LRegistos)
        End Function

        ''' <summary>
        ''' Lançamento (por gravar) do valor inicial da receita, juntado a LRegistos: D 011 / C 012 e D 014 / C 011, as contas e
        ''' a descrição dos lançamentos "Valor Inicial" de Cont_2012384 (011 saldada, como pede CheckSaldoConta011_ParaGravarOrcRec;
        ''' 012 a crédito e 014 a débito, como lêem GetValorOrcamentoReceitaParaGravar_2018 e GetSaldoConta014_ParaGravarOrcRec).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoReceitaInicial(DataLancamento As Date, Valor As Double, NumFF As String, FKReceitaEstado As Integer, Rubrica As String,
                                                                    LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return CreateLancamentosPOCOrcamentoReceita(DataLancamento, Valor, NumFF, Rubrica, OrigemLancamento.ORCRECINIC, "Valor Inicial", {"011", "012", "014", "011"}, LRegistos)
        End Function

        ''' <summary>
        ''' Lançamento (por gravar) de reforço da receita, juntado a LRegistos: D 01311 / C 012 e D 014 / C 01312 (contas dos
        ''' lançamentos "Reforco" de Cont_2012384; AlteracoesOrcamentaisService lê o reforço a débito na 01311).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoReceitaReforco(DataLancamento As Date, Valor As Double, NumFF As String, FKReceitaEstado As Integer, Rubrica As String,
                                                                    LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return CreateLancamentosPOCOrcamentoReceita(DataLancamento, Valor, NumFF, Rubrica, OrigemLancamento.ORCRECREF, "Reforco", {"01311", "012", "014", "01312"}, LRegistos)
        End Function

        ''' <summary>
        ''' Lançamento (por gravar) de anulação da receita, juntado a LRegistos: D 012 / C 01321 e D 01322 / C 014 (contas dos
        ''' lançamentos "Anulacao" de Cont_2012384; AlteracoesOrcamentaisService lê a anulação a crédito na 01321).
        ''' </summary>
        Public Function CreateLancamentosPOCOrcamentoReceitaAnulacao(DataLancamento As Date, Valor As Double, NumFF As String, FKReceitaEstado As Integer, Rubrica As String,
                                                                     LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return CreateLancamentosPOCOrcamentoReceita(DataLancamento, Valor, NumFF, Rubrica, OrigemLancamento.ORCRECANUL, "Anulacao", {"012", "01321", "01322", "014"}, LRegistos)
        End Function

        ''' <summary>
        ''' Um lançamento de orçamento da despesa: a conta oficial 021 da classificação, FF e atividade
        ''' (MapeadorPOC_Oficial.GetContaPocOficial) com o prefixo trocado por cada conta de Contas (débito, crédito, débito,
        ''' crédito), como MapeadorPOC_Oficial.BuildContaPoc(Prefixo, ...) é usado em AuxiliosSNCService.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesa(Ano As Integer, DataLancamento As Date, Valor As Double, NumFF As String, NumAtiv As String, FKClassif As Integer, Classif As String,
                                                              Origem As OrigemLancamento, Tipo As String, Contas As String(), LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            If Valor = 0 Then Return LRegistos
            Dim ContaBase As String = MapeadorPOC_Oficial.BuildContaPoc(Ano, MapeadorPOC_Oficial.GetContaPocOficial(Ano, FKClassif, Classif, NumFF, NumAtiv, {"021"}.ToList), NumFF)
            Dim Descricao As String = "Orçamento despesa FF " & NumFF & " Atividade " & NumAtiv & " CE " & Classif & " - " & Tipo
            LancarPares(LRegistos, Origem, ContaBase, Ano, Contas, Valor, DataLancamento, Descricao)
            Return LRegistos
        End Function

        ''' <summary>
        ''' Um lançamento de orçamento da receita: a conta oficial 011 da rubrica e FF com o prefixo trocado por cada conta de
        ''' Contas; descrição como a dos lançamentos de Cont_2012384 ("Orçamento receita FF ... Atividade 000 CE ... - Tipo").
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoReceita(DataLancamento As Date, Valor As Double, NumFF As String, Rubrica As String, Origem As OrigemLancamento, Tipo As String,
                                                              Contas As String(), LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            If Valor = 0 Then Return LRegistos
            Dim Ano As Integer = DataLancamento.Year
            Dim ContaBase As String = MapeadorPOC_Oficial.BuildContaPoc(Ano, MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, Rubrica, NumFF, {"011"}.ToList), NumFF)
            Dim Descricao As String = "Orçamento receita FF " & NumFF & " Atividade 000 CE " & Rubrica & " - " & Tipo
            LancarPares(LRegistos, Origem, ContaBase, Ano, Contas, Valor, DataLancamento, Descricao)
            Return LRegistos
        End Function

        ''' <summary>
        ''' Junta a LRegistos uma linha por conta de Contas, alternando débito e crédito do mesmo valor; cada conta é a base
        ''' (de prefixo com 3 dígitos) com o prefixo trocado, no formato "Prefixo.resto".
        ''' </summary>
        Private Shared Sub LancarPares(LRegistos As List(Of DTOLancamentoContaPOC), Origem As OrigemLancamento, ContaBase As String, Ano As Integer,
                                       Contas As String(), Valor As Double, DataLancamento As Date, Descricao As String)
            For i As Integer = 0 To Contas.Length - 1
                Dim Conta As String = MapeadorPOC_Oficial.BuildContaPoc(Contas(i) & ".", ContaBase, Ano, 4)
                If i Mod 2 = 0 Then
                    LRegistos.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, Origem, Conta, Valor, DataLancamento, Descricao, -1))
                Else
                    LRegistos.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, Origem, Conta, Valor, DataLancamento, Descricao, -1))
                End If
            Next
        End Sub

        Private Shared Function FiltroTipos(T As TabMLancPoc, LTipos As List(Of String), Parametros As List(Of SqlClient.SqlParameter)) As String
            If LTipos Is Nothing OrElse LTipos.Count = 0 Then Return "AND 1 = 0 "
            Return "AND " & T._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildINParametros(LTipos, "Tipo", Parametros) & " "
        End Function

        ''' <summary>
        ''' Linhas de lançamentos de orçamento como DTOs (ContasService.BuildDTOLancamentoPOC), com a linha de orçamento
        ''' (FK_OrcamentoDespesaValor ou FK_OrcamentoReceitaValor) em _PKOrigem e _PkOrcVal, a natureza (D/C) e o tipo.
        ''' </summary>
        Private Shared Function BuildLancamentosOrcamento(DcContas As Dictionary(Of String, String), DT As DataTable) As List(Of DTOLancamentoContaPOC)
            Dim CS As New ContasService
            Dim Res As New List(Of DTOLancamentoContaPOC)
            For Each r As DataRow In DT.Rows
                Dim L As DTOLancamentoContaPOC = CS.BuildDTOLancamentoPOC(DcContas, r)
                L._PKOrigem = If(L._FKOrcamentoDespesaValor <> 0, L._FKOrcamentoDespesaValor, L._FKOrcamentoReceitaValor)
                L._PkOrcVal = L._PKOrigem
                L._MovimentoAtivo = True
                L._Natureza = If(L._ValorDebito <> 0, "D", "C")
                L.TipoLancamento = L._CodigoTipoLancamento
                Res.Add(L)
            Next
            Return Res
        End Function

    End Class
End Namespace
