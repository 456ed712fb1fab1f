' Adds missing 024/025 account pairs for 2016 FCREQMATE launches that posted a credit on account
' 1327 or 1326 but have no line on any 024 or 025 account. ChildRun first collects the launch
' numbers that already have such lines. It then queries the 1327 and 1326 credit rows outside that
' set. For each row, GetDadosReqFundos returns the requisition's positive totals per activity,
' funding source and rubric. Funding source 119 serves the 1327 rows and 121 the 1326 rows, and
' InsertLinhas copies the source row twice: once as a debit on the 025 account and once as a
' credit on the 024 account.
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012157
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  Public Overrides Sub ChildRun(pkEscola As Integer)
    'PARA INSERIR NAS CONTAS 025.7281 / 024.7281 UM CREDITO DO LANÇAMENTO DE OPCS NA 1327, ANALOGO AO JA EXISTENTE NAS 025.7011 / 024.7011, MESMO VALOR E MESMA VERSÃO
    'PARA INSERIR NAS CONTAS 025.35721 / 024.35721 UM CREDITO DO LANÇAMENTO DE OPCS NA 1326, ANALOGO AO JA EXISTENTE NAS 025.7011 / 024.7011, MESMO VALOR E MESMA VERSÃO

    Dim SQL As String = ""
    ' The rubric prefix picks which of these two budget versions is passed to BuildConta_024_025;
    ' the year argument stays 2016 in every case.
    Dim VersaoOrcamento2016 As String = "06.02.03"
    Dim VersaoOrcamento2017 As String = "11.02.00"

    ' Any launch number with at least one line on an account starting with 024 or 025 counts as
    ' already handled and is excluded by both passes below.
    SQL = "SELECT distinct NumeroLancamento "
    SQL += "FROM M_LancamentoPOC "
    SQL += "WHERE (AnoEconomico = 2016) AND (CodigoTipoLancamento = 'FCREQMATE') AND (LEFT(ContaPOC, 3) IN ('024', '025')) "

    Dim DatatableFechos As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
    'Fechos e os valores estão em cada conta
    Dim ListaNumLancamentoFechos As List(Of Integer) = DatatableFechos.Distinct("NumeroLancamento").ToList
    ' Keeps the list non-empty, so BuildIN gets at least one value and the NOT IN clause below is
    ' not left empty when no launch has 024/025 lines yet.
    If ListaNumLancamentoFechos.Count = 0 Then
      ListaNumLancamentoFechos.Add(-1)
    End If

    'Lancamentos de OPCS identicos ao fecho
    SQL = "SELECT PK_LancamentoPOC, ValorCredito, FK_ReqFundosMaterial "
    SQL += "FROM M_LancamentoPOC "
    ' Only positive credits on 1327 from launches lacking 024/025 lines qualify; each row's
    ' requisition key then drives the rubric lookup.
    SQL += "WHERE (AnoEconomico = 2016) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '1327') AND " & _
                  "(NumeroLancamento not in " & DAL.UtilService.BuildIN(ListaNumLancamentoFechos, "") & ") and (ValorCredito > 0) "

    Dim DatatableLancamentosASerDuplidados As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

    For Each DR As DataRow In DatatableLancamentosASerDuplidados.Rows

      ' A null requisition key falls back to 0, so GetDadosReqFundos then filters on requisition
      ' 0.
      Dim PK_ReqFundosMaterial = DR.Try("FK_ReqFundosMaterial", 0)
      Dim PK_LancamentoPOC = DR.Try("PK_LancamentoPOC", 0)

      Dim DataTableReqFundosRubricas As DataTable = GetDadosReqFundos(PK_ReqFundosMaterial)
      'Primeiro as de conta 119
      Dim DRS_119 As DataRow() = DataTableReqFundosRubricas.Select("NumFonteFinanciamento = " & 119 & "")
      For Each DRS_119_1 In DRS_119
        Dim Rubrica As String = DRS_119_1.Try("Rubrica", "")
        Dim Atividade As String = DRS_119_1.Try("NumAtividade", "0")
        ' Rounded to two decimals before it is written as both the debit amount and the credit
        ' amount.
        Dim ValorLinhaRubrica As Double = DAL.UtilService.Arredonda(DRS_119_1.Try("Valor", 0.0), 2)

        Dim ContaD As String = ""
        Dim ContaC As String = ""
        ' The first two characters of the rubric choose the budget version: for example, a rubric
        ' starting 06 builds accounts with version 06.02.03, and one starting 11 uses 11.02.00. An
        ' underscore is appended to each built code before it is stored in ContaPOC.
        Select Case Left(Rubrica, 2)
          Case "06"
            ContaD = MapeadorLancamentosPoc.BuildConta_024_025("025", "119", Atividade, VersaoOrcamento2016, 2016) & "_"
            ContaC = MapeadorLancamentosPoc.BuildConta_024_025("024", "119", Atividade, VersaoOrcamento2016, 2016) & "_"
          Case "11"
            ContaD = MapeadorLancamentosPoc.BuildConta_024_025("025", "119", Atividade, VersaoOrcamento2017, 2016) & "_"
            ContaC = MapeadorLancamentosPoc.BuildConta_024_025("024", "119", Atividade, VersaoOrcamento2017, 2016) & "_"
          ' Any other prefix leaves both accounts empty, so the check below skips that rubric and
          ' nothing is inserted for it.
          Case Else

        End Select

        If ContaC <> "" AndAlso ContaD <> "" Then
          ' One debit/credit pair per qualifying rubric total: a launch with three such totals
          ' gets six new rows, all copied from the same source row.
          InsertLinhas(PK_LancamentoPOC, ContaC, ContaD, ValorLinhaRubrica, "Atualizacao 2012.157")

        End If

      Next
    Next

    'Lancamentos de OPCS identicos ao fecho
    SQL = "SELECT PK_LancamentoPOC, ValorCredito, FK_ReqFundosMaterial "
    SQL += "FROM M_LancamentoPOC "
    ' Same selection as the 1327 pass, but for account 1326. The exclusion list is not refreshed,
    ' so a launch that the first pass gave 024/025 lines is still eligible here.
    SQL += "WHERE (AnoEconomico = 2016) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '1326') AND " & _
           "(NumeroLancamento not in " & DAL.UtilService.BuildIN(ListaNumLancamentoFechos, "") & ") and (ValorCredito > 0) "

    DatatableLancamentosASerDuplidados = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

    For Each DR As DataRow In DatatableLancamentosASerDuplidados.Rows

      Dim PK_ReqFundosMaterial = DR.Try("FK_ReqFundosMaterial", 0)
      Dim PK_LancamentoPOC = DR.Try("PK_LancamentoPOC", 0)

      Dim DataTableReqFundosRubricas As DataTable = GetDadosReqFundos(PK_ReqFundosMaterial)
      ' Only funding source 121 rows are taken here, and 121 is the code passed to
      ' BuildConta_024_025.
      Dim DRS_120 As DataRow() = DataTableReqFundosRubricas.Select("NumFonteFinanciamento = " & 121 & "")
      For Each DRS_120_1 In DRS_120
        Dim Rubrica As String = DRS_120_1.Try("Rubrica", "")
        Dim Atividade As String = DRS_120_1.Try("NumAtividade", "0")
        Dim ValorLinhaRubrica As Double = DAL.UtilService.Arredonda(DRS_120_1.Try("Valor", 0.0), 2)

        Dim ContaD As String = ""
        Dim ContaC As String = ""
        Select Case Left(Rubrica, 2)
          Case "06"
            ContaD = MapeadorLancamentosPoc.BuildConta_024_025("025", "121", Atividade, VersaoOrcamento2016, 2016) & "_"
            ContaC = MapeadorLancamentosPoc.BuildConta_024_025("024", "121", Atividade, VersaoOrcamento2016, 2016) & "_"
          Case "11"
            ContaD = MapeadorLancamentosPoc.BuildConta_024_025("025", "121", Atividade, VersaoOrcamento2017, 2016) & "_"
            ContaC = MapeadorLancamentosPoc.BuildConta_024_025("024", "121", Atividade, VersaoOrcamento2017, 2016) & "_"
          Case Else

        End Select

        If ContaC <> "" AndAlso ContaD <> "" Then
          InsertLinhas(PK_LancamentoPOC, ContaC, ContaD, ValorLinhaRubrica, "Atualizacao 2012.157")

        End If

      Next
    Next
  End Sub

  ''' <summary>
  ''' Sums the requisition's rubric values per activity, funding source and rubric, keeping only
  ''' groups whose sum is positive. For example, lines of 100 and -100 on the same group net to 0
  ''' and are dropped.
  ''' </summary>
  Private Function GetDadosReqFundos(PKReq As Integer) As DataTable
    Dim SQL As String = "SELECT SUM(M_RequisicaoFundosRubricas.Valor) AS Valor, D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento, D_RubricasContabilidade.Rubrica "
    SQL += "FROM M_RequisicaoFundosRubricas INNER JOIN "
    SQL += "D_RubricasContabilidade ON M_RequisicaoFundosRubricas.FK_RubricaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade INNER JOIN "
    SQL += "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
    SQL += "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
    SQL += "WHERE(M_RequisicaoFundosRubricas.FK_RequisicaoFundos = " & PKReq & ") "
    SQL += "GROUP BY D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento, D_RubricasContabilidade.Rubrica "
    SQL += "HAVING  (SUM(M_RequisicaoFundosRubricas.Valor) > 0)"

    Return MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
  End Function

  ''' <summary>
  ''' Issues two INSERT ... SELECT statements that clone the row with key PKLancamento, overriding
  ''' only the account, the amounts and the audit fields. If no row has that key, neither statement
  ''' inserts anything.
  ''' </summary>
  Private Sub InsertLinhas(PKLancamento As Integer, ContaC As String, ContaD As String, Valor As Double, Versao As String)

    'Cria 2 registos com os dados que estavam no PK_ do tipo lancamento passado, para "imitar" um rap na M_LancamentoPOC
    'Não pode incluir o PK_ da m_lancamentoPOC, e a descricao e o campo INFO
    Dim SQL As String = ""
    SQL = "INSERT INTO M_LancamentoPOC "
    SQL += " ( FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
    SQL += "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, " & _
           " FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, " & _
           " FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, " & _
           "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
    ' Valor is converted to text using the current culture, so a comma decimal separator is
    ' replaced with a point for the SQL literal; for example, 12,5 becomes 12.5.
    SQL += "SELECT FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, '" & ContaD & "' AS ContaPOC, " & Replace(Valor, ",", ".") & " AS ValorDebito, 0 AS ValorCredito, "
    ' Both the creation and modification stamps carry Versao, which lets the rows added by this
    ' update be told apart from the originals.
    SQL += "GETDATE() AS CreatedOn, '" & Versao & "' AS CreatedBy, GETDATE() AS ModifiedOn, '" & Versao & "' AS ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, " & _
           "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, " & _
           "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, " & _
           "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens "
    SQL += "FROM M_LancamentoPOC "
    SQL += "WHERE (PK_LancamentoPOC = " & PKLancamento & ") "
    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

    SQL = "INSERT INTO M_LancamentoPOC "
    SQL += " ( FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
    SQL += "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, " & _
           " FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, " & _
           " FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, " & _
           "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
    ' The second copy carries the same amount as a credit on ContaC, balancing the debit written
    ' to ContaD by the first statement.
    SQL += "SELECT FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, '" & ContaC & "' AS ContaPOC, 0 AS ValorDebito, " & Replace(Valor, ",", ".") & " AS ValorCredito, "
    SQL += "GETDATE() AS CreatedOn, '" & Versao & "' AS CreatedBy, GETDATE() AS ModifiedOn, '" & Versao & "' AS ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, " & _
           "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, " & _
           "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, " & _
           "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens "
    SQL += "FROM M_LancamentoPOC "
    SQL += "WHERE (PK_LancamentoPOC = " & PKLancamento & ") "
    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

  End Sub

  ''' <summary>
  ''' Matches the text stamped into CreatedBy and ModifiedBy on the rows inserted by ChildRun.
  ''' </summary>
  Public Overrides Function Version() As String
    Return "2012.157"
  End Function

  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 8, 5, 16, 40, 0)
    End Get
  End Property

  ''' <summary>
  ''' Passes the school key to the inherited MotherRun; the queries in ChildRun do not filter by
  ''' that key.
  ''' </summary>
  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
