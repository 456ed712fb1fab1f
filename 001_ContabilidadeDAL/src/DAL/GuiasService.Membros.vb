' Stands in for the members of GuiasService its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper

Namespace DAL
    Partial Public Class GuiasService

        ''' <summary>
        ''' The lines of the balance-replacement guide PKGuia (G_GuiaRepSaldosDiscriminada), with the
        ''' activity and funding source numbers; only the lines of funding source FKFF when FKFF is
        ''' not 0. For a guide not yet saved (PKGuia 0) the lines are recalculated (GetListaGuiaDescSaldosCalculados).
        ''' </summary>
        Public Function GetListaGuiaDescSaldos(PKGuia As Integer, IDEscola As Integer, AnoEconomico As Integer, FKFF As Integer, UsaSase As Boolean) As List(Of DTOGuiaDescSaldos)
            If PKGuia = 0 Then Return GetListaGuiaDescSaldosCalculados(IDEscola, AnoEconomico, FKFF, UsaSase)

            Dim sSQL As String = "SELECT D.*, A." & D_Atividade.Columns.NumAtividade & " AS NumAtividade, F." & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS NumFF " &
                                 "FROM " & Tables.G_GuiaRepSaldosDiscriminada & " AS D " &
                                 "LEFT JOIN " & Tables.D_Atividade & " AS A ON A." & D_Atividade.Columns.PK_Atividade & " = D." & G_GuiaRepSaldosDiscriminada.Columns.FK_Atividade & " " &
                                 "LEFT JOIN " & Tables.D_FonteFinanciamento & " AS F ON F." & D_FonteFinanciamento.Columns.PK_FonteFinanciamento & " = D." & G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento & " " &
                                 "WHERE D." & G_GuiaRepSaldosDiscriminada.Columns.FK_GuiaRepSaldos & " = @PKGuia AND (@FKFF = 0 OR D." & G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento & " = @FKFF) " &
                                 "ORDER BY D." & G_GuiaRepSaldosDiscriminada.Columns.Rubrica
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter("PKGuia", PKGuia), MilaLia.Core.SQL.Parameter("FKFF", FKFF))

            Dim L As New List(Of DTOGuiaDescSaldos)
            For Each r As DataRow In dt.Rows
                L.Add(New DTOGuiaDescSaldos(r.Try(G_GuiaRepSaldosDiscriminada.Columns.PK_GuiaRepSaldosDesc, 0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_Rubrica, 0),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.Rubrica, ""), r.Try(G_GuiaRepSaldosDiscriminada.Columns.RubricaMaterial, False),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_Atividade, 0), r.Try("NumAtividade", ""),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento, 0), r.Try("NumFF", ""),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FundosRecebidos, 0.0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.ValorPagamento, 0.0),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.Saldo, 0.0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_ClassifEconomica, 0)))
            Next
            Return L
        End Function

        ''' <summary>
        ''' The lines a new balance-replacement guide of the year would hold: per activity, rubric and funding
        ''' source (only FKFF when not 0), the paid fund requests of the year (RequisicaoFundosService.GetRequisicaoFundosRubricasParaBalancete)
        ''' as FundosRecebidos, the paid charges (EncargosService.GetEncargosParaBalancete, plus the SASE ones in
        ''' 2016 when UsaSase, as ContaGerenciaService does) as ValorPagamento, and Saldo = received - paid.
        ''' Lines with an economic classification are material lines keyed by it; the others are keyed by rubric name.
        ''' </summary>
        Private Function GetListaGuiaDescSaldosCalculados(IDEscola As Integer, AnoEconomico As Integer, FKFF As Integer, UsaSase As Boolean) As List(Of DTOGuiaDescSaldos)
            Dim Requisicoes As List(Of DTORequisicaoFundosRubrica) = New RequisicaoFundosService().GetRequisicaoFundosRubricasParaBalancete(IDEscola, AnoEconomico, 1, 12, True)
            Dim Encargos As List(Of DTORequisicaoFundosRubrica) = New EncargosService().GetEncargosParaBalancete(IDEscola, AnoEconomico, 1, 12, False)
            If AnoEconomico = 2016 AndAlso UsaSase Then
                Encargos.AddRange(New SaseService().GetEncargosParaBalancete_Sase(IDEscola, AnoEconomico, 1, 12, False))
            End If

            ' SASE charges carry only the funding source's number, so the source is matched by number too.
            Dim NumFF As String = ""
            If FKFF <> 0 Then NumFF = New D_FonteFinanciamento(FKFF).NumFonteFinanciamento
            Dim DaFonte As Func(Of DTORequisicaoFundosRubrica, Boolean) = Function(x) FKFF = 0 OrElse x.FK_FonteFinanciamento = FKFF OrElse (x.FK_FonteFinanciamento = 0 AndAlso x.Nome_FF = NumFF)

            Dim Linhas = Requisicoes.Where(DaFonte).Select(Function(x) New With {.Linha = x, .Recebido = x.Valor_Rubrica, .Pago = 0.0}).Concat(
                         Encargos.Where(DaFonte).Select(Function(x) New With {.Linha = x, .Recebido = 0.0, .Pago = x.Valor_Rubrica}))

            Dim L As New List(Of DTOGuiaDescSaldos)
            For Each g In Linhas.GroupBy(Function(x) New With {Key x.Linha.Nome_Atividade, Key x.Linha.Nome_FF, Key x.Linha.FkClassificacao,
                                                               Key .Rubrica = If(x.Linha.FkClassificacao > 0, "", NomeRubricaGuia(x.Linha))})
                Dim Primeira As DTORequisicaoFundosRubrica = g.First.Linha
                Dim Material As Boolean = g.Key.FkClassificacao > 0
                Dim Recebido As Double = UtilService.Arredonda(g.Sum(Function(x) x.Recebido), 2)
                Dim Pago As Double = UtilService.Arredonda(g.Sum(Function(x) x.Pago), 2)
                L.Add(New DTOGuiaDescSaldos(0, If(Material, g.Key.FkClassificacao, Primeira.FK_Rubrica), NomeRubricaGuia(Primeira), Material,
                                            g.Max(Function(x) x.Linha.FK_Atividade), g.Key.Nome_Atividade,
                                            If(FKFF <> 0, FKFF, g.Max(Function(x) x.Linha.FK_FonteFinanciamento)), g.Key.Nome_FF,
                                            Recebido, Pago, UtilService.Arredonda(Recebido - Pago, 2), g.Key.FkClassificacao))
            Next
            Return L.OrderBy(Function(x) x.Rubrica).ToList
        End Function

        ''' <summary>
        ''' The rubric name of a request or charge line as the trial balance writes it: the name, with the
        ''' sub-item after a space when the name holds none (BalanceteServiceNew).
        ''' </summary>
        Private Function NomeRubricaGuia(Linha As DTORequisicaoFundosRubrica) As String
            If Linha.Nome_Rubrica.Contains(" ") Then Return Linha.Nome_Rubrica
            Return Linha.Nome_Rubrica & " " & Linha.Sub_Alinea
        End Function

    End Class
End Namespace

Namespace DAL
Partial Public Class GuiasService

    ''' <summary>
    ''' Initial amount of the revenue items: the sum of the school's budget lines
    ''' (D_RubricasOrcamentais.Valor) of the year that point at the items. No lines give 0.
    ''' </summary>
    Function GetValorInicialRubrica(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer)) As Double
        Dim SQLStr As String = "SELECT SUM(" & D_RubricasOrcamentais.ValorColumn.QualifiedName & ") AS Total FROM " & Tables.D_RubricasOrcamentais & " "
        SQLStr += "WHERE (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQLStr += "AND (" & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQLStr += "AND (" & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
        If dt.Rows.Count = 0 OrElse dt.Rows(0)("Total") Is DBNull.Value Then Return 0
        Return CDbl(dt.Rows(0)("Total"))
    End Function

    ''' <summary>
    ''' Same total as GetSomaValoresD5D6, for the cash sheet entries dated before DataFim, so that
    ''' it joins without overlap the period GetSomaValoresD5D6 sums from DataFim on.
    ''' </summary>
    Function GetSomaValoresD5D6_AteData(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer), ByVal DataFim As Date?, Coluna As String) As Double
        Dim Util As New UtilService

        Dim Total As Double = 0
        Dim SQLStr As String = DB.Select(M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, M_FolhaCofre.EscolaDebitoColumn.QualifiedName).From(M_FolhaCofre.Schema).InnerJoin(M_FolhaCofreEntrada.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn).InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, D_RubricasOrcamentais.FK_ReceitaEstadoColumn).BuildSqlStatement
        SQLStr += "WHERE (" & M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQLStr += "And (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQLStr += "And (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQLStr += "And (" & D_ReceitasEstado.Columns.PK_ReceitaEstado & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "
        SQLStr += "AND (" & Util.SQLDateLess(M_FolhaCofre.Columns.Data, DataFim.Value.Date) & ") "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("Coluna", Coluna), SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
        Dim vistos As New HashSet(Of Integer)
        For Each dr As DataRow In dt.Rows
            ' Each sheet is counted once, however many of its entries matched.
            If Not vistos.Add(CInt(dr(M_FolhaCofre.Columns.PK_FolhaCofre))) Then Continue For
            If dr(M_FolhaCofre.Columns.EscolaDebito) IsNot DBNull.Value Then Total += CDbl(dr(M_FolhaCofre.Columns.EscolaDebito))
        Next

        Return Total
    End Function

    ''' <summary>
    ''' Highest number (NGuia) of the school's complementary revenue guides of the year, or 0 when
    ''' there is none.
    ''' </summary>
    Function GetUltimoNumGuia(IDEscola As Integer, AnoEconomico As Integer) As Integer
        Dim SQLStr As String = "SELECT MAX(" & G_GuiaCompRec.NGuiaColumn.QualifiedName & ") AS Numero FROM " & Tables.G_GuiaCompRec & " "
        SQLStr += "WHERE (" & G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        If dt.Rows.Count = 0 OrElse dt.Rows(0)("Numero") Is DBNull.Value Then Return 0
        Return CInt(dt.Rows(0)("Numero"))
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class GuiasService

    ''' <summary>
    ''' The lines (GetListaGuiaDescSaldos) of the school's balance-replacement guides of the year paid in
    ''' month Mes (G_GuiaRepSaldos.Pagamento), or paid up to the end of Mes when AteMes is set.
    ''' </summary>
    Public Function GetListaGuiasRepSaldosPagosMes(IDEscola As Integer, Ano As Integer, Mes As Integer, AteMes As Boolean, UsaSase As Boolean) As List(Of DTOGuiaDescSaldos)
        Dim DataInicio As Date = If(AteMes, New Date(Ano, 1, 1), New Date(Ano, Mes, 1))
        Dim DataFim As Date = New Date(Ano, Mes, 1).AddMonths(1)
        Dim SQLStr As String = "SELECT " & G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " FROM " & Tables.G_GuiaRepSaldos & " "
        SQLStr &= "WHERE (" & G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        SQLStr &= "AND (" & G_GuiaRepSaldos.PagamentoColumn.QualifiedName & " >= @DataInicio) AND (" & G_GuiaRepSaldos.PagamentoColumn.QualifiedName & " < @DataFim) "
        SQLStr &= "AND (" & G_GuiaRepSaldos.DeletedOnColumn.QualifiedName & " IS NULL) ORDER BY " & G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano),
                                    SQL.Parameter("DataInicio", DataInicio), SQL.Parameter("DataFim", DataFim))
        Dim L As New List(Of DTOGuiaDescSaldos)
        For Each r As DataRow In dt.Rows
            L.AddRange(GetListaGuiaDescSaldos(CInt(r(G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos)), IDEscola, Ano, 0, UsaSase))
        Next
        Return L
    End Function

End Class
End Namespace
