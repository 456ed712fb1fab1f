' Runs consistency checks on payroll sheet postings in the year's POC ledger table, and detects
' and repairs automatic postings whose analytic records are invalid. Each check resolves the
' year's table name, queries the Contabilidade and Pessoal connections through SQL.Q, and then
' cross-references the returned DataTables in memory with DataTable.Select. The two Check_
' functions each return DTOValidadorDadosGerais rows sorted by PK_Registo.
' CheckLancamentosAnaliticaInvalidos and ReparaLancInvalidos both build on DetectaLancInvalidos.
' The repair first cancels every detected posting through ContasService and then deletes the
' matching analytic rows.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.Constants
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoService

#Region "Check_FolhasAnuladasSemAnulacaoAutPag"
  ''' <summary>
  ''' Verifica se existe registos para anular folhas vencimentos
  ''' </summary>
  ''' <param name="IDEscola"></param>
  ''' <param name="AnoEconomico"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function Check_FolhasAnuladasSemAnulacaoAutPag(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
    Dim list As New List(Of DTOValidadorDadosGerais)
    Dim strSQL As String = ""
    ' Resolves the ledger table for the year. _NomeTabelaPCampos is the prefix placed before every
    ' column, so the same query text works for whichever table the year maps to.
    Dim TabNameMlancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    ' Groups the live 'FOLHASVAUTPAG' postings by sheet. A posting is live when it is not itself a
    ' cancellation (AnulacaoDePK_LancamentoPOC IS NULL) and no row of the same type and year
    ' cancels it. HAVING keeps only sheets with more than one distinct live posting number. For
    ' example, sheet 57 with live postings 120 and 135 gives Total 2 and is kept, while a sheet
    ' with only posting 120 is dropped.
    strSQL = "SELECT COUNT(DISTINCT " & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento) AS Total, " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " "
    strSQL &= "WHERE (" & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASVAUTPAG') AND (" & TabNameMlancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
    strSQL &= "(SELECT M1.AnulacaoDePK_LancamentoPOC "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " AS M1 "
    strSQL &= "WHERE (M1.AnulacaoDePK_LancamentoPOC > 0) AND (M1.AnoEconomico = @AnoEconomico) AND (M1.CodigoTipoLancamento = 'FOLHASVAUTPAG'))) "
    strSQL &= "GROUP BY " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
    strSQL &= "HAVING (COUNT(DISTINCT " & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento) > 1) "
    strSQL &= "ORDER BY " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos"

    Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
    ' These are the ids of the sheets that have repeated authorisations. When there are none, the
    ' method returns the empty list before anything is read from Pessoal.
    Dim ListaFolhas As List(Of Integer) = dt.Distinct("FK_FolhaVencimentos").ToList

    If ListaFolhas.Count = 0 Then Return list

    ' Reads the number and value of those sheets from the Pessoal database. The integer ids from
    ' the previous query are inlined with BuildIN instead of being passed as parameters.
    strSQL = "SELECT " & FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName & ", " & FolhasVencimentosDescricao.ValorFolhaColumn.QualifiedName & ", " & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " "
    strSQL &= "FROM " & Tables.FolhasVencimentosDescricao & " "
    strSQL &= "WHERE (" & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFolhas, "") & ") "
    Dim dtFolhas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSQL, SQL.EmptyParam)

    'Vamos ver as folhas anuladas
    strSQL = "SELECT MAX(" & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento) AS NumeroAnulacao, " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " "
    strSQL &= "WHERE (" & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASVAUTPAG') "
    strSQL &= "AND (" & TabNameMlancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0)  AND (" & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(ListaFolhas, "") & ") "
    strSQL &= "GROUP BY " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "

    Dim dtFolhaAnulada As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

    ' A sheet still found in Pessoal is reported directly with its number and value. Otherwise the
    ' code follows its cancellation to the deleted cash sheet records.
    For Each _itemFolha As Integer In ListaFolhas
      Dim folhasVencDOPAG() As DataRow = dtFolhas.Select("Pk_FolhasVencimentosDescricao = " & _itemFolha & "")
      If folhasVencDOPAG IsNot Nothing AndAlso folhasVencDOPAG.Count > 0 Then
        Dim numeroFolha As Integer = folhasVencDOPAG(0).Try("NumeroFolha", 0)
        list.Add(New DTOValidadorDadosGerais(_itemFolha, "Folha Nº: " & numeroFolha & "", "Valor: " & folhasVencDOPAG(0).Try(Of Double)("ValorFolha", 0)))
      Else
        'Ver se existe anulação, e ficou o lançamento sem anular
        Dim qAnu() As DataRow = dtFolhaAnulada.Select("FK_FolhaVencimentos = " & _itemFolha & "")

        ' Looks for a 'FCPAGFOLHASV' cancellation whose posting number is exactly one above the
        ' sheet's last authorisation cancellation. For example, NumeroAnulacao 340 searches for
        ' NumeroLancamento 341.
        If qAnu IsNot Nothing AndAlso qAnu.Count > 0 Then
          Dim numAnulacao As Integer = qAnu(0).Try("NumeroAnulacao", 0)

          strSQL = "SELECT MAX(" & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaCofre) AS PK "
          strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " "
          strSQL &= "WHERE (" & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCPAGFOLHASV') "
          strSQL &= "AND (" & TabNameMlancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0)  AND (" & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento = " & numAnulacao + 1 & ") "

          Dim dtFC As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

          ' MAX without GROUP BY returns one row even when nothing matches. In that case PK is
          ' NULL and PKFC takes the fallback 0.
          If dtFC.Rows.Count > 0 Then

            Dim PKFC As Integer = dtFC.Rows(0).Try("PK", 0)
            ' Reads the non-zero sheet numbers and the EscolaCredito amounts from the deleted cash
            ' sheet records whose initial cash sheet is PKFC.
            strSQL = "SELECT " & DALContab.M_FolhaCofreApagada.NumeroFolhaVencimentosColumn.QualifiedName & ", " & DALContab.M_FolhaCofreApagada.EscolaCreditoColumn.QualifiedName & " "
            strSQL &= "FROM " & DALContab.Tables.M_FolhaCofreApagada & " "
            strSQL &= "WHERE (" & DALContab.M_FolhaCofreApagada.FK_FolhaCofreInicialColumn.QualifiedName & " = @PKFC) AND (" & DALContab.M_FolhaCofreApagada.NumeroFolhaVencimentosColumn.QualifiedName & " <> 0) "

            Dim dtFolhasApagadas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("PKFC", PKFC))

            For Each itemRowAP As DataRow In dtFolhasApagadas.Rows
              Dim NumeroFolha As Integer = itemRowAP.Try("NumeroFolhaVencimentos", 0)
              Dim escolaCredito As Double = itemRowAP.Try(Of Double)("EscolaCredito", 0)

              'Só adiciona se ainda não está na lista (é suposto estar...)
              If Not list.Exists(Function(x) x.Descricao_Registo = "Folha Nº: " & NumeroFolha & "") Then
                list.Add(New DTOValidadorDadosGerais(_itemFolha, "Folha Nº: " & NumeroFolha & "", "Valor: " & escolaCredito))
              End If

            Next

          End If

        End If
      End If
    Next

    ' PK_Registo holds a sheet id for both kinds of entry, so the list is ordered by sheet.
    Return list.OrderBy(Of Integer)(Function(x) x.PK_Registo).ToList
  End Function
#End Region

#Region "Check_FolhasVencPagasSemAutPag"
  ''' <summary>
  ''' Verifica se existe registos de Pagamento de folhas vencimentos sem registo de autorização de pagamento
  ''' </summary>
  ''' <param name="IDEscola"></param>
  ''' <param name="AnoEconomico"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function Check_FolhasVencPagasSemAutPag(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
    Dim list As New List(Of DTOValidadorDadosGerais)

    Dim strSQL As String = ""
    Dim TabNameMlancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    'Seleciona todos
    strSQL = "SELECT DISTINCT " & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabNameMlancPoc._NomeTabelaPCampos & "ValorCredito + " & TabNameMlancPoc._NomeTabelaPCampos & "ValorDebito AS Total, " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaCofre "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " "
    strSQL &= "WHERE (" & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCPAGFOLHASV') AND (" & TabNameMlancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
    strSQL &= "(SELECT M1.AnulacaoDePK_LancamentoPOC "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " AS M1 "
    strSQL &= "WHERE (M1.AnulacaoDePK_LancamentoPOC > 0) AND (M1.AnoEconomico = @AnoEconomico) AND (M1.CodigoTipoLancamento = 'FCPAGFOLHASV'))) "
    strSQL &= "ORDER BY " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaCofre "

    Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
    ' Collects the distinct cash sheets paid by those postings. With none, the method returns the
    ' empty list.
    Dim ListaFolhasCofre As List(Of Integer) = dt.Distinct("FK_FolhaCofre").ToList

    If ListaFolhasCofre.Count = 0 Then Return list

    'Folhas vencimentos do pagto das FC :
    'POC
    strSQL = "SELECT DISTINCT " & TabNameMlancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " "
    strSQL &= "WHERE (" & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASVAUTPAG') AND (" & TabNameMlancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & TabNameMlancPoc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
    strSQL &= "(SELECT M1.AnulacaoDePK_LancamentoPOC "
    strSQL &= "FROM " & TabNameMlancPoc._NomeTabela & " AS M1 "
    strSQL &= "WHERE (M1.AnulacaoDePK_LancamentoPOC > 0) AND (M1.AnoEconomico = @AnoEconomico) AND (M1.CodigoTipoLancamento = 'FOLHASVAUTPAG'))) "
    strSQL &= "ORDER BY " & TabNameMlancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos"

    Dim dt_F_POC As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

    'Escola :
    strSQL = "SELECT " & DALContab.M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", " & DALContab.M_FolhaCofreFolhasVenc.FK_FolhaVencDescricaoColumn.QualifiedName & ", " & DALContab.M_FolhaCofreFolhasVenc.ValorPagoColumn.QualifiedName & " "
    strSQL &= "FROM " & DALContab.Tables.M_FolhaCofre & " INNER JOIN "
    strSQL &= DALContab.Tables.M_FolhaCofreFolhasVenc & " ON " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofreFolhasVenc.FK_FolhaCofreColumn.QualifiedName & " "
    strSQL &= "WHERE (" & DALContab.M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFolhasCofre, "") & ") "

    Dim dt_F_Escola As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    Dim ListaFolhasVenc As List(Of Integer) = dt_F_Escola.Distinct("FK_FolhaVencDescricao").ToList

    'Seguir para Pessoal para buscar o nr. de folha : 
    strSQL = "SELECT " & FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName & ", " & FolhasVencimentosDescricao.ValorFolhaColumn.QualifiedName & ", " & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " "
    strSQL &= "FROM " & Tables.FolhasVencimentosDescricao & " "
    strSQL &= "WHERE (" & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFolhasVenc, "") & ") "
    Dim dt_FPessoal As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSQL, SQL.EmptyParam)

    ' Holds the posting numbers already reported. It is tested once per row of dt, not per link.
    ' Within one row, each unauthorised link adds its own entry, and later rows with the same
    ' posting number are skipped.
    Dim ListaItemsJaPagos As New List(Of Integer)
    For Each itemRow As DataRow In dt.Rows
      Dim numeroLancamento As Integer = itemRow.Try("NumeroLancamento", 0)
      Dim Total As Double = UtilService.Arredonda(itemRow.Try(Of Double)("Total", 0), 2)

      'Verifica se os itens acima já foram contabilizados
      If ListaItemsJaPagos.Contains(numeroLancamento) Then

      Else

        'Agora ver as folhas cofre pagas
        Dim GetLigacoesFC_DOPag() As DataRow = dt_F_Escola.Select("FK_FolhaCofreInicial = " & itemRow.Try("FK_FolhaCofre", 0) & "")

        For Each itemLig As DataRow In GetLigacoesFC_DOPag
          Dim FKFolhaVencDescricao As Integer = itemLig.Try("FK_FolhaVencDescricao", 0)
          ' A missing Data falls back to 1900-01-01 before it is turned into display text.
          Dim DataFC As String = itemLig.Try(Of Date)("Data", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
          Dim NumeroFC As Integer = itemLig.Try("NumeroDocumento", 0)

          Dim ValorPago As Double = itemLig.Try(Of Double)("ValorPago", 0)
          ' Links with a zero paid amount are not checked for authorisation.
          If ValorPago = 0 Then Continue For

          'Se não existe o folha vencimentos de pagamento verificar se existe o de autorização ...
          Dim queryAutPAG() As DataRow = dt_F_POC.Select("FK_FolhaVencimentos = " & FKFolhaVencDescricao & "")
          'Se não houver Folha de autorização de pagamento temos um erro :
          If queryAutPAG Is Nothing OrElse queryAutPAG.Count = 0 Then

            'Buscar o nr de folha ao Pessoal
            Dim FPagamento() As DataRow = dt_FPessoal.Select("Pk_FolhasVencimentosDescricao = " & FKFolhaVencDescricao & "")
            If FPagamento IsNot Nothing AndAlso FPagamento.Count > 0 Then
              Dim numFolhaVenc As Integer = FPagamento(0).Try("NumeroFolha", 0)
              list.Add(New DTOValidadorDadosGerais(numeroLancamento, "Lancamento POC " & numeroLancamento & "", "Folha Cofre " & DataFC & " Nº " & NumeroFC & " (FV Nº: " & numFolhaVenc & ") "))

            Else
              list.Add(New DTOValidadorDadosGerais(numeroLancamento, "Lancamento POC " & numeroLancamento & "", "Não existe Folha Vencimentos"))

            End If


            ListaItemsJaPagos.Add(numeroLancamento)

          End If

        Next

      End If

    Next

    ' The list is ordered by posting number, which is the PK_Registo of every entry here.
    Return list.OrderBy(Of Integer)(Function(x) x.PK_Registo).ToList
  End Function
#End Region

#Region "CheckLancamentosAnaliticaInvalidos"
  ''' <summary>
  ''' Verifica se existem lançamentos auto analítica inválidos
  ''' </summary>
  ''' <param name="AnoEconomicoInicial"></param>
  ''' <param name="AnoEconomicoFinal"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CheckLancamentosAnaliticaInvalidos(AnoEconomicoInicial As Integer, AnoEconomicoFinal As Integer) As List(Of DTOValidadorDadosGerais)
    Dim list As New List(Of DTOValidadorDadosGerais)

    ' Covers an inclusive range of years, so 2021 to 2023 makes three calls. If the first year is
    ' greater than the last, nothing runs and the list is empty. Each entry has PK 0 and carries
    ' the year in its description.
    For _itemAno As Integer = AnoEconomicoInicial To AnoEconomicoFinal
      Dim lista As List(Of Integer) = DetectaLancInvalidos(_itemAno)
      For Each item In lista
        list.Add(New DTOValidadorDadosGerais(0, "Ano " & _itemAno & "", "O nº Lançamento " & item & " é inválido."))
      Next
    Next
    Return list
  End Function
#End Region

#Region "DetectaLancInvalidos"
  ''' <summary>
  ''' Devolve os números dos lançamentos automáticos com analítica inválida
  ''' </summary>
  ''' <param name="AnoEconomico"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DetectaLancInvalidos(AnoEconomico As Integer) As List(Of Integer)
    Dim list As New List(Of Integer)
    ' These are the three origin codes whose automatic postings are examined.
    Dim listaOrigens As New List(Of String)({OrigemLancamento.FOLHASV.NomeReduzido, OrigemLancamento.ABATEBENS.NomeReduzido, OrigemLancamento.ANALIAMORT.NomeReduzido})
    Dim TabNameMlancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    ' A year without a ledger table yields an empty list, so ranges may include years that have no
    ' table.
    If Not UtilService.VerificaExisteTabela(TabNameMlancPoc._NomeTabela) Then Return list

    ' Builds SELECT DISTINCT of the analytic posting numbers, joined to the year's ledger on
    ' PK_LancamentoPOC = FK_LancamentoPOC. The WHERE clause is then appended as plain text after
    ' BuildSqlStatement.
    Dim strSQL As String = DALContab.DB.Select("DISTINCT " & DALContab.D_Analitica.NumeroLancamentoColumn.QualifiedName).From(DALContab.D_Analitica.Schema).InnerJoin(TabNameMlancPoc._NomeTabela, "PK_LancamentoPOC", DALContab.Tables.D_Analitica, DALContab.D_Analitica.Columns.FK_LancamentoPOC).BuildSqlStatement()
    strSQL &= "WHERE " & TabNameMlancPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(listaOrigens) & " "
    ' Keeps only ledger lines on accounts whose code starts with '6'. Both the ledger year and the
    ' analytic year must equal the parameter.
    strSQL &= "AND LEFT(" & TabNameMlancPoc._NomeTabelaPCampos & "ContaPOC,1)='6' "
    strSQL &= "AND " & TabNameMlancPoc._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
    strSQL &= "AND " & DALContab.D_Analitica.AnoColumn.QualifiedName & " =@AnoEconomico "

    Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

    If dt.Rows.Count > 0 Then
      Return dt.Distinct(DALContab.D_Analitica.Columns.NumeroLancamento).ToList
    Else
      Return list
    End If
  End Function
#End Region

#Region "ReparaLancInvalidos"
  ''' <summary>
  ''' Anula os lançamentos automáticos com analítica inválida e apaga a respetiva analítica
  ''' </summary>
  ''' <param name="AnoEconomico"></param>
  ''' <param name="UtilizadorLog"></param>
  ''' <remarks></remarks>
  Public Sub ReparaLancInvalidos(AnoEconomico As Integer, UtilizadorLog As String)
    Dim lista As List(Of Integer) = DetectaLancInvalidos(AnoEconomico)
    If lista.Count = 0 Then Exit Sub

    ' The last detected posting number picks the posting whose date is used for every
    ' cancellation. If that number is 0, nothing is changed.
    Dim ultimoLancamento As Integer = lista.LastOrDefault
    If ultimoLancamento = 0 Then Exit Sub

    Dim TabNameMlancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
    ' Reads the date of that posting in the given year. If no row is found, the repair stops
    ' before cancelling anything.
    Dim dt As DataTable = DALContab.DB.Select("TOP 1 " & TabNameMlancPoc._NomeTabelaPCampos & "DataLancamento").From(TabNameMlancPoc._NomeTabela).Where(TabNameMlancPoc._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(AnoEconomico).And(TabNameMlancPoc._NomeTabelaPCampos & "[NumeroLancamento]").IsEqualTo(ultimoLancamento).ExecuteDataSet().Tables(0)
    If dt.Rows.Count = 0 Then Exit Sub

    Dim objUtil As New UtilService
    ' If DataLancamento is missing, the cancellation date falls back to today.
    Dim dataAnulacao As Date = dt.Rows(0).Try(Of Date)("DataLancamento", Date.Today)

    'Se o mês estiver bloqueado usa o fim do ano ou a data de hoje
    If objUtil.CheckMesesBloqueado(1, dataAnulacao.Year, dataAnulacao.Month) Then
      If dataAnulacao.Year < Date.Now.Year Then
        dataAnulacao = New Date(dataAnulacao.Year, 12, 31).Date
      Else
        dataAnulacao = Date.Now.Date
      End If
    End If

    Dim contas As New ContasService
    ' Cancels each detected posting on the same date and records UtilizadorLog against each
    ' cancellation.
    For Each item As Integer In lista
      contas.AnularPacoteLancamentos(dataAnulacao, AnoEconomico, 1, item, UtilizadorLog, Nothing)
    Next

    If lista.Count > 0 Then
      ' After the cancellations, deletes the analytic rows of those posting numbers for the year.
      ' Only rows whose CodNivel1 starts with '9' and whose Fk_Encargo, Fk_EncargoSASE and
      ' Fk_BalancoSASE are all 0 are deleted, and column names are unqualified because only
      ' D_Analitica is involved.
      Dim strSQL As String = "DELETE FROM " & DALContab.Tables.D_Analitica & " "
      strSQL &= "WHERE LEFT(" & DALContab.D_Analitica.Columns.CodNivel1 & ",1)='9' "
      strSQL &= "AND " & DALContab.D_Analitica.Columns.Fk_Encargo & "=0 AND " & DALContab.D_Analitica.Columns.Fk_EncargoSASE & "=0 AND " & DALContab.D_Analitica.Columns.Fk_BalancoSASE & "=0 "
      strSQL &= "AND " & DALContab.D_Analitica.Columns.Ano & "=@AnoEconomico "
      strSQL &= "AND " & DALContab.D_Analitica.Columns.NumeroLancamento & " IN " & UtilService.BuildIN(lista, "")
      SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
    End If
  End Sub
#End Region

  End Class

End Namespace
