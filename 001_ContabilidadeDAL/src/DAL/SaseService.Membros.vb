' Stands in for the SaseService members its callers use.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' SASE counterpart of the paid total of the fund application plan: the school's SASE charges
    ''' of the year on the given folios paid before DataInicial. 0 without the SASE program.
    ''' </summary>
    Public Function GetValoresLiquidadoAcumulado_PlanoAplicVerbas(IDEscola As Integer, Ano As Integer, LFolios As List(Of Integer), DataInicial As Date) As Double
        If Not checkTemInovarASE() Then Return 0
        Dim US As New UtilService

        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(LFolios, "") & ") "
        sSQL &= "AND (" & US.SQLDateLess(DALSASE.Encargo.DataPagamentoColumn.QualifiedName, DataInicial.Date) & ") "

        Return SomaTotal(sSQL, IDEscola, Ano)
    End Function

    ''' <summary>
    ''' SASE counterpart of the charges still to settle: the school's SASE charges of the year on
    ''' the given folios, with an RDF number, either unpaid and committed before DataFinal or paid
    ''' between DataInicial and DataFinal. 0 without the SASE program.
    ''' </summary>
    Public Function GetValorLiquidarAcumulado_PlanoAplicVerbas(IDEscola As Integer, Ano As Integer, LFolios As List(Of Integer), DataInicial As Date, DataFinal As Date) As Double
        If Not checkTemInovarASE() Then Return 0
        Dim US As New UtilService

        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(LFolios, "") & ") "
        sSQL &= "AND (((" & DALSASE.Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) " &
            "AND " & US.SQLDateLess(DALSASE.Encargo.DataDeCompromissoColumn.QualifiedName, DataFinal.Date) & ") " &
            "OR (" & US.SQLIsBetween(DALSASE.Encargo.DataPagamentoColumn.QualifiedName, DataInicial.Date, DataFinal.Date) & ")) "
        sSQL &= "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) "

        Return SomaTotal(sSQL, IDEscola, Ano)
    End Function

    Private Shared Function SomaTotal(sSQL As String, IDEscola As Integer, Ano As Integer) As Double
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        If dt.Rows.Count = 0 Then Return 0
        Return UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetEncargosParqueEscolar: the keys of the SASE charges of
    ''' the year with one of the given economic classifications.
    ''' </summary>
    Public Function GetEncargosSaseParqueEscolar(AnoEconomico As Integer, LPKsClassifParqueEscolar As List(Of Integer)) As List(Of Integer)
        If LPKsClassifParqueEscolar Is Nothing OrElse LPKsClassifParqueEscolar.Count = 0 Then Return New List(Of Integer)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKsClassifParqueEscolar, "") & ") "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' SASE counterpart of RelacaoNecessidadesService.GetRelacoesNecessidadesDoFolio: the PKs of the
    ''' SASE needs lists of the folio, after a leading -1 so the list is never empty.
    ''' </summary>
    Public Function GetRelacoesNecessidadesSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim ListaPk As List(Of Integer) = (New Integer() {-1}).ToList()
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " FROM " & DALSASE.Tables.RelacaoNecessidade & " "
        sSQL &= "WHERE " & DALSASE.RelacaoNecessidade.Columns.Fk_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        ListaPk.AddRange(DataTables.Distinct(dt, DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade).ToList())
        Return ListaPk
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetEncargosDoFolio: the PKs of the SASE charges of the folio.
    ''' </summary>
    Public Function GetEncargosSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & " FROM " & DALSASE.Tables.Encargo & " WHERE " & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' SASE counterpart of FolhaCofreService.GetFolhaCofreDoFolio: the SASE cash-sheet movements
    ''' (Fk_FolhaCofreMovimento, what the postings hold as FK_FolhaCofreSASE) of the SASE charges of the
    ''' folio, after a leading -1 so the list is never empty.
    ''' </summary>
    Public Function GetFolhaCofreSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim LPksFolhaCofre As List(Of Integer) = {-1}.ToList
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) AND (" & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " <> 0)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        LPksFolhaCofre.AddRange(DataTables.Distinct(dt, DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento).ToList)
        Return LPksFolhaCofre
    End Function

    ''' <summary>
    ''' Links the cash-sheet entry IDFolhaCofre to each of the SASE cash-sheet movements given
    ''' (one D_RegistoFolhaCofreMovimentoASE row each).
    ''' </summary>
    Public Sub SaveRegistosFolhaCofreASE(IDFolhaCofre As Integer, LPKsFolhaCofreSASE As List(Of Integer), UtilizadorLOG As String)
        For Each PKFolhaCofreSASE As Integer In LPKsFolhaCofreSASE
            Dim reg As New D_RegistoFolhaCofreMovimentoASE()
            reg.FK_FolhaCofre = IDFolhaCofre
            reg.FK_FolhaCofreMovimentoASE = PKFolhaCofreSASE
            reg.Save(UtilizadorLOG)
        Next
    End Sub

End Class
End Namespace

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' Os compromissos SASE (base de dados SASE) com as chaves indicadas, como DTOEncargo: PK_Encargo e
    ''' FKEncargoSASE levam a chave SASE, FK_Fornecedor o fornecedor SASE. As chaves 0 ou negativas são ignoradas.
    ''' </summary>
    Public Function GetEncargoASE(IDEscola As Integer, ListaPKs As List(Of Integer)) As List(Of DTOEncargo)
        Dim Lista As New List(Of DTOEncargo)
        Dim LPKs As List(Of Integer) = ListaPKs.Where(Function(x) x > 0).Distinct.ToList
        If LPKs.Count = 0 Then Return Lista

        For Each e As InovarServices.DALDTOsSASE.DTOEncargo In New InovarServices.SASE.EncargosService().GetEncargo(IDEscola, LPKs)
            Lista.Add(New DTOEncargo(e.PK_Encargo, e.NumeroCompromisso, e.DataCompromisso, CInt(Val(e.Numero_Requisicao)), e.Codigo_Requisicao, e.Numero_RDF, e.Codigo_RDF, e.Data_Requisicao, e.Data_RDF,
                                     e.FK_Fornecedor, e.Nome_Fornecedor, 0, 0, e.Valor_TotalSemIva, e.Valor_TotalIva, e.Valor_TotalComIva, e.FKFolio, "", e.Atividade, e.FF, e.FKClEconomica, e.ClEconomica,
                                     e.FK_FolhaCofreMovimento, CInt(Val(e.Numero_FolhaCofre)), e.Data_Fatura, e.Numero_Fatura, e.FK_TipoPagamento, "", e.Data_Pagamento, e.Nome_Anexos,
                                     e.ValorTotalSemIvaInicial, e.ValorTotalIvaInicial, e.ValorTotalComIvaInicial, New List(Of DTOEncargoCentroCusto), e.Data_AutorizacaoPag, e.Observacao, e.ExtraOrcamental,
                                     e.PK_Encargo, 0, e.FkRubricaCol6, 0, e._FKEncargoEstornado, e, CInt(Val(e._NumExtraOrc)), "", 0, "", "",
                                     New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))))
        Next
        Return Lista
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' Writes onto the SASE needs list IDRelacaoNecessidade (copied to the new year) its number,
    ''' observations, budget-cover number and economic year.
    ''' </summary>
    Public Sub GravaRelacaoNecessidades(IDRelacaoNecessidade As Integer, NumeroRelacao As Integer, ObsRelacao As String, ObsEconomato As String, ObsCabimentacao As String, ObsAutorizacao As String, NumeroCabimento As Integer, IDEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
        Dim rn As New DALSASE.RelacaoNecessidade(IDRelacaoNecessidade)
        If rn.IsNew Then Return
        rn.Numero = NumeroRelacao
        rn.ObservacoesRelacao = ObsRelacao
        rn.ObservacoesEconomato = ObsEconomato
        rn.ObservacoesCabimentacao = ObsCabimentacao
        rn.ObservacoesAutorizacao = ObsAutorizacao
        rn.AnoEconomico = AnoEconomico
        rn.Save(UtilizadorLOG)
        SQL.X(SubsonicProviderHelpers.InovarAse, "UPDATE " & DALSASE.Tables.RelacaoNecessidade & " SET NumeroCabimento = @NumeroCabimento WHERE " & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " = @PK",
              SQL.Parameter("NumeroCabimento", NumeroCabimento), SQL.Parameter("PK", IDRelacaoNecessidade))
    End Sub

    ''' <summary>
    ''' Writes onto the SASE commitment IDEncargo (copied to the new year) its dates, numbers, values,
    ''' folio, classification, payment type, observations and supplier.
    ''' </summary>
    Public Sub GravaEncargo(IDEscola As Integer, IDEncargo As Integer, DataCompromisso As Date, DataRDF As Date, DataRequisicao As Date, DataFatura As Date, DataPagamento As Date, DataAutorizacaoPagamento As Date,
                            NumeroCompromisso As Integer, NumeroRequisicao As Integer, CodigoRequisicao As String, AnoEconomico As Integer, NumeroRDF As Integer, ValorSemIva As Double, ValorIva As Double, ValorComIva As Double,
                            FKFolio As Integer, Atividade As String, FF As String, FKClEconomica As Integer, ClEconomica As String, FKTipoPagamento As Integer, Observacoes As String, FKEncargoEstornado As Integer,
                            NumExtraO As Integer, ExtraOrcamental As Boolean, UtilizadorLOG As String, FKFornecedor As Integer)
        Dim e As New DALSASE.Encargo(IDEncargo)
        If e.IsNew Then Return
        e.Fk_Escola = IDEscola
        e.DataDeCompromisso = DataCompromisso
        e.DataRDF = DataRDF
        e.DataRequisicao = DataRequisicao
        e.DataFatura = DataFatura
        e.DataPagamento = DataPagamento
        e.DataAutorizacaoPagam = DataAutorizacaoPagamento
        e.NumeroDeCompromisso = NumeroCompromisso
        e.NumeroRequisicao = NumeroRequisicao
        e.CodigoRequisicao = CodigoRequisicao
        e.AnoEconomico = AnoEconomico
        e.NumeroRDF = NumeroRDF
        e.ValorTotalSemIva = CDec(ValorSemIva)
        e.ValorTotalIva = CDec(ValorIva)
        e.ValorTotalComIva = CDec(ValorComIva)
        e.Fk_Folio = FKFolio
        e.Atividade = Atividade
        e.Ff = FF
        e.Fk_ClEconomica = FKClEconomica
        e.ClEconomica = ClEconomica
        e.Fk_FormaPagamento = FKTipoPagamento
        e.Observacoes = Observacoes
        e.Fk_EncargoEstornado = FKEncargoEstornado
        e.NumExtraO = NumExtraO
        e.ExtraOrcamental = ExtraOrcamental
        e.Fk_Fornecedor = FKFornecedor
        e.Save(UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' SASE part of MISIService's spent amount (2016): adds to DTencargos, per economic classification,
    ''' the school's SASE commitments of the year with an RDF number, of the funding source and activity
    ''' (and folio, when not 0), paid up to month Mes (every payment when Mes is 0), of the classifications
    ''' in Where, leaving out those of LPkEncargos (paid by complementary cash sheets).
    ''' </summary>
    Public Sub GetValoresMapaBalanceteAuxiliar_Dispendido(DTencargos As DataTable, DTEncargosTransitados As DataTable, IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, IDFF As Integer, IDAtiv As Integer, IDFolio As Integer, Where As String, LPkEncargos As List(Of Integer))
        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.Columns.ValorTotalComIva & ") AS Total, " & DALSASE.Encargo.Columns.Fk_ClEconomica & " AS FK_ClassificacaoEconomica FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= WhereEncargosBalancete(Mes, IDFolio, Where)
        sSQL &= "AND (" & DALSASE.Encargo.Columns.NumeroRDF & " <> 0) AND (" & DALSASE.Encargo.Columns.DataPagamento & " IS NOT NULL) "
        If Mes <> 0 Then sSQL &= "AND (MONTH(" & DALSASE.Encargo.Columns.DataPagamento & ") <= @Mes) "
        If LPkEncargos IsNot Nothing AndAlso LPkEncargos.Count > 0 Then sSQL &= "AND (" & DALSASE.Encargo.Columns.Pk_Encargo & " NOT IN " & UtilService.BuildIN(LPkEncargos, "") & ") "
        sSQL &= "GROUP BY " & DALSASE.Encargo.Columns.Fk_ClEconomica
        JuntaTotaisPorClassificacao(DTencargos, SomaEncargosBalancete(sSQL, IDEscola, AnoEconomico, Mes, IDFF, IDAtiv, IDFolio))
    End Sub

    ''' <summary>
    ''' SASE part of MISIService's amount still to settle (2016): adds to DTEncargosPorLiquidar, per
    ''' economic classification, the school's SASE commitments of the year with an RDF number, of the
    ''' funding source and activity (and folio, when not 0), of the classifications in Where, dated by the
    ''' end of Mes and unpaid by then (only the unpaid ones when Mes is 0).
    ''' </summary>
    Public Sub GetValoresMapaBalanceteAuxiliar_PorLiquidar(DTEncargosPorLiquidar As DataTable, IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, IDFF As Integer, IDAtiv As Integer, IDFolio As Integer, Where As String)
        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.Columns.ValorTotalComIva & ") AS Total, " & DALSASE.Encargo.Columns.Fk_ClEconomica & " AS FK_ClassificacaoEconomica FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= WhereEncargosBalancete(Mes, IDFolio, Where)
        sSQL &= "AND (" & DALSASE.Encargo.Columns.NumeroRDF & " <> 0) "
        If Mes <> 0 Then
            sSQL &= "AND (MONTH(" & DALSASE.Encargo.Columns.DataRDF & ") <= @Mes) AND ((" & DALSASE.Encargo.Columns.DataPagamento & " IS NULL) OR (MONTH(" & DALSASE.Encargo.Columns.DataPagamento & ") > @Mes)) "
        Else
            sSQL &= "AND (" & DALSASE.Encargo.Columns.DataPagamento & " IS NULL) "
        End If
        sSQL &= "GROUP BY " & DALSASE.Encargo.Columns.Fk_ClEconomica
        JuntaTotaisPorClassificacao(DTEncargosPorLiquidar, SomaEncargosBalancete(sSQL, IDEscola, AnoEconomico, Mes, IDFF, IDAtiv, IDFolio))
    End Sub

    Private Shared Function WhereEncargosBalancete(Mes As Integer, IDFolio As Integer, Where As String) As String
        Dim LClassif As List(Of Integer) = (From s In Where.Trim("("c, ")"c, " "c).Split(","c) Where s.Trim <> "" Select CInt(s.Trim)).ToList()
        Dim sWhere As String = "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IDEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @Ano) "
        sWhere &= "AND (" & DALSASE.Encargo.Columns.Ff & " = @FF) AND (" & DALSASE.Encargo.Columns.Atividade & " = @Ativ) "
        sWhere &= "AND (" & DALSASE.Encargo.Columns.Fk_ClEconomica & " IN " & UtilService.BuildIN(LClassif, "") & ") "
        If IDFolio <> 0 Then sWhere &= "AND (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) "
        Return sWhere
    End Function

    Private Shared Function SomaEncargosBalancete(sSQL As String, IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, IDFF As Integer, IDAtiv As Integer, IDFolio As Integer) As DataTable
        Return SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("Mes", Mes),
                     SQL.Parameter("FF", New D_FonteFinanciamento(IDFF).NumFonteFinanciamento), SQL.Parameter("Ativ", New D_Atividade(IDAtiv).NumAtividade), SQL.Parameter("IDFolio", IDFolio))
    End Function

    Private Shared Sub JuntaTotaisPorClassificacao(Destino As DataTable, Origem As DataTable)
        If Destino.Columns.Count = 0 Then
            Destino.Columns.Add("Total", GetType(Double))
            Destino.Columns.Add("FK_ClassificacaoEconomica", GetType(Integer))
        End If
        For Each r As DataRow In Origem.Rows
            Dim nr As DataRow = Destino.NewRow()
            nr("Total") = r.Try("Total", 0.0)
            nr("FK_ClassificacaoEconomica") = r.Try("FK_ClassificacaoEconomica", 0)
            Destino.Rows.Add(nr)
        Next
    End Sub

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetValorTotalEncargo for the budget (2016): the SASE
    ''' commitments of the folio, funding source, activity and classification committed between the
    ''' dates, as DTOEncargo (GetEncargoASE).
    ''' </summary>
    Public Function GetValorTotalEncargoSASE(AnoEconomico As Integer, NumFF As String, NumAtividade As String, FKClassificacaoEconomica As Integer, IDFolio As Integer, NumFolio As Integer, ClEconomica As String, DataInicio As Date, DataFim As Date) As List(Of DTOEncargo)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & ", " & DALSASE.Encargo.Columns.Fk_Escola & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.AnoEconomico & " = @Ano) AND (" & DALSASE.Encargo.Columns.Ff & " = @FF) AND (" & DALSASE.Encargo.Columns.Atividade & " = @Ativ) "
        sSQL &= "AND (" & DALSASE.Encargo.Columns.Fk_ClEconomica & " = @FKClassif) AND (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) "
        sSQL &= "AND (CAST(" & DALSASE.Encargo.Columns.DataDeCompromisso & " AS DATE) BETWEEN @DataInicio AND @DataFim)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("FF", NumFF), SQL.Parameter("Ativ", NumAtividade),
                                    SQL.Parameter("FKClassif", FKClassificacaoEconomica), SQL.Parameter("IDFolio", IDFolio), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date))
        Dim Lista As New List(Of DTOEncargo)
        For Each g In From r As DataRow In dt.Rows Group r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0) By Escola = r.Try(DALSASE.Encargo.Columns.Fk_Escola, 0) Into pks = Group
            Lista.AddRange(GetEncargoASE(g.Escola, g.pks.ToList()))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetValorTotalEncargosPagos (2016): total with VAT of the SASE
    ''' commitments of the folio, funding source, activity and classification paid between the dates.
    ''' </summary>
    Public Function GetValorTotalEncargoPagosSASE(AnoEconomico As Integer, NumFF As String, NumAtividade As String, FKClassificacaoEconomica As Integer, IDFolio As Integer, DataInicio As Date, DataFim As Date) As Double
        Dim sSQL As String = "SELECT ISNULL(SUM(" & DALSASE.Encargo.Columns.ValorTotalComIva & "), 0) AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.AnoEconomico & " = @Ano) AND (" & DALSASE.Encargo.Columns.Ff & " = @FF) AND (" & DALSASE.Encargo.Columns.Atividade & " = @Ativ) "
        sSQL &= "AND (" & DALSASE.Encargo.Columns.Fk_ClEconomica & " = @FKClassif) AND (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) "
        sSQL &= "AND (CAST(" & DALSASE.Encargo.Columns.DataPagamento & " AS DATE) BETWEEN @DataInicio AND @DataFim)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("FF", NumFF), SQL.Parameter("Ativ", NumAtividade),
                                    SQL.Parameter("FKClassif", FKClassificacaoEconomica), SQL.Parameter("IDFolio", IDFolio), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date))
        If dt.Rows.Count = 0 Then Return 0
        Return UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
    End Function

    ''' <summary>
    ''' SASE counterpart of RelacaoNecessidadesService.GetPKRelacaoENumeroPeloEncargo: each SASE needs list
    ''' with a product line used by the products of the SASE commitment, mapped to its number.
    ''' </summary>
    Public Function GetPKRelacaoENumeroPeloEncargo(FKEncargo As Integer) As Dictionary(Of Integer, Integer)
        Dim sSQL As String = "SELECT DISTINCT R." & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " AS PK, R." & DALSASE.RelacaoNecessidade.Columns.Numero & " AS Numero "
        sSQL &= "FROM " & DALSASE.Tables.EncargoProduto & " AS EP INNER JOIN " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " AS L ON L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto & " = EP." & DALSASE.EncargoProduto.Columns.Pk_EncargoProduto & " "
        sSQL &= "INNER JOIN " & DALSASE.Tables.RelacaoNecessidadesProduto & " AS P ON P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " = L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor & " "
        sSQL &= "INNER JOIN " & DALSASE.Tables.RelacaoNecessidade & " AS R ON R." & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " = P." & DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade & " "
        sSQL &= "WHERE EP." & DALSASE.EncargoProduto.Columns.Fk_Encargo & " = @FKEncargo"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("FKEncargo", FKEncargo))
        Dim Result As New Dictionary(Of Integer, Integer)
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try("PK", 0)
            If Not Result.ContainsKey(pk) Then Result.Add(pk, r.Try("Numero", 0))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' SASE counterpart of BalanceteService.GetListaPKEncargosFolhaCofreComplementar: the school's SASE
    ''' commitments of the year whose SASE cash-sheet movement is linked (D_RegistoFolhaCofreMovimentoASE)
    ''' to a complementary cash sheet (FK_FolhaCofreInicial not 0).
    ''' </summary>
    Public Function GetListaPKEncargosFolhaCofreComplementar_Sase(IDEscola As Integer, AnoEconomico As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT DISTINCT " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " "
        sSQL &= "INNER JOIN " & Tables.M_FolhaCofre & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
        sSQL &= "WHERE " & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola AND " & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @Ano AND ISNULL(" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & ", 0) <> 0"
        Dim dtMov As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico))
        Dim LMovs As List(Of Integer) = (From r As DataRow In dtMov.Rows Select r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, 0)).ToList()
        If LMovs.Count = 0 Then Return New List(Of Integer)

        sSQL = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & " FROM " & DALSASE.Tables.Encargo & " WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IDEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @Ano) "
        sSQL &= "AND (" & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " IN " & UtilService.BuildIN(LMovs, "") & ")"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetEncargosParaBalancete for the management account (2016):
    ''' the school's SASE commitments of the year paid between the months (with an RDF number when
    ''' SoComRDF), summed per classification, funding source and activity as DTORequisicaoFundosRubrica
    ''' (Nome_Rubrica the classification code, Valor_Rubrica the total with VAT).
    ''' </summary>
    Public Function GetEncargosParaBalancete_Sase(IDEscola As Integer, AnoEconomico As Integer, MesInicio As Integer, MesFim As Integer, SoComRDF As Boolean) As List(Of DTORequisicaoFundosRubrica)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Columns.Fk_ClEconomica & " AS FK, " & DALSASE.Encargo.Columns.ClEconomica & " AS Classif, " & DALSASE.Encargo.Columns.Ff & " AS FF, " & DALSASE.Encargo.Columns.Atividade & " AS Ativ, "
        sSQL &= "SUM(" & DALSASE.Encargo.Columns.ValorTotalComIva & ") AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IDEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @Ano) AND (" & DALSASE.Encargo.Columns.DataPagamento & " IS NOT NULL) "
        sSQL &= "AND (MONTH(" & DALSASE.Encargo.Columns.DataPagamento & ") BETWEEN @MesInicio AND @MesFim) "
        If SoComRDF Then sSQL &= "AND (" & DALSASE.Encargo.Columns.NumeroRDF & " <> 0) "
        sSQL &= "GROUP BY " & DALSASE.Encargo.Columns.Fk_ClEconomica & ", " & DALSASE.Encargo.Columns.ClEconomica & ", " & DALSASE.Encargo.Columns.Ff & ", " & DALSASE.Encargo.Columns.Atividade
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))
        Dim Lista As New List(Of DTORequisicaoFundosRubrica)
        For Each r As DataRow In dt.Rows
            Lista.Add(New DTORequisicaoFundosRubrica(0, r.Try("FK", 0), r.Try("Classif", ""), "", "", 0, r.Try("FF", ""), 0, r.Try("Ativ", ""), r.Try("Total", 0.0), 0, 0, 0, 0, 0, "",
                                                     New List(Of DTOReceitaNaoCobrada), 0, 0, r.Try("FK", 0)))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' The revenue account of a SASE cash-sheet entry for the sector FKSetorAse: the account
    ''' SNCFolhaCofreService.GetConta7SNCEntradaReqFundos_ASE gives for the sector's sub-sector code,
    ''' with the sector's abbreviation; none when it has none.
    ''' </summary>
    Public Function GetContaSaseEntradasFC(FKSetorAse As Integer, FKTipoMovimentoFC As Integer, Ano As Integer) As List(Of ContaSaseEntradaFC)
        Dim Lista As New List(Of ContaSaseEntradaFC)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, "SELECT SubSector, AbreviaturaSector FROM " & DALSASE.Tables.Sector & " WHERE Pk_Sector = @PK", SQL.Parameter("PK", FKSetorAse))
        If dt.Rows.Count = 0 Then Return Lista
        Dim Conta As String = GetConta7SubSectorAse(Ano, dt.Rows(0).Try("SubSector", ""))
        If Conta <> "" Then Lista.Add(New ContaSaseEntradaFC With {._ContaPOC = Conta, ._DescricaoAbrev = dt.Rows(0).Try("AbreviaturaSector", "")})
        Return Lista
    End Function

    ''' <summary>
    ''' The GetConta7SNCEntradaReqFundos_ASE tables are keyed by group and sub-group of the sector's
    ''' SubSector ("10#09" for "10#09#01", as MapeadorPOC_Oficial.GetMapeadorContasSASE reads it), or
    ''' by its group alone ("10").
    ''' </summary>
    Private Shared Function GetConta7SubSectorAse(Ano As Integer, SubSector As String) As String
        Dim Partes() As String = SubSector.Trim.Split("#"c)
        Dim SNCFC As New SNCFolhaCofreService
        Dim Conta As String = ""
        If Partes.Length > 1 Then Conta = SNCFC.GetConta7SNCEntradaReqFundos_ASE(Ano, Partes(0) & "#" & Partes(1))
        If Conta = "" Then Conta = SNCFC.GetConta7SNCEntradaReqFundos_ASE(Ano, Partes(0))
        Return Conta
    End Function

    ''' <summary>
    ''' SASE counterpart of the accounting part of RelacaoNecessidadesService.CorrigeDiferencasIVARelacaoNecessidades
    ''' (before 2018): for each SASE needs list with a VAT difference, the difference with its sign flipped
    ''' is added to the VAT adjustment of the commitment link of its product line with the highest total.
    ''' </summary>
    Public Sub CorrigeDiferencasIVARelacaoNecessidades_Sase(LPKsAse As Dictionary(Of Integer, Tuple(Of Integer, Double)), AnoCivil As Integer, UtilizadorLOG As String)
        CorrigeDiferencasIVA_Sase(LPKsAse, UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' From 2018 on, the same correction as CorrigeDiferencasIVARelacaoNecessidades_Sase.
    ''' </summary>
    Public Sub CorrigeDiferencasIVARelacaoNecessidades_Sase_2018(LPKsAse As Dictionary(Of Integer, Tuple(Of Integer, Double)), AnoCivil As Integer, UtilizadorLOG As String)
        CorrigeDiferencasIVA_Sase(LPKsAse, UtilizadorLOG)
    End Sub

    Private Sub CorrigeDiferencasIVA_Sase(LPKsAse As Dictionary(Of Integer, Tuple(Of Integer, Double)), UtilizadorLOG As String)
        Dim UserLOG As String = Mid("RCM-Aux- " & UtilizadorLOG, 1, 50)
        For Each pk As Integer In LPKsAse.Keys
            Dim Dif As Double = LPKsAse(pk).Item2
            If Dif = 0 Then Continue For
            Dif = Dif * -1

            Dim sSQL As String = "SELECT TOP 1 P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " AS PKProduto, L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto & " AS FKEncargoProduto "
            sSQL &= "FROM " & DALSASE.Tables.RelacaoNecessidadesProduto & " AS P INNER JOIN " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " AS L ON L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor & " = P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " "
            sSQL &= "WHERE P." & DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade & " = @PK ORDER BY P." & DALSASE.RelacaoNecessidadesProduto.Columns.ValorTotalComIva & " DESC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("PK", pk))
            If dt.Rows.Count = 0 Then Continue For

            Call New RelacaoNecessidadesService().UpdateValorAcertoIVAEncargoRelNEC_ASE(dt.Rows(0).Try("FKEncargoProduto", 0), dt.Rows(0).Try("PKProduto", 0), Dif, UserLOG, True)
        Next
    End Sub

End Class
End Namespace

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' Makes sure the cash-sheet entry FKFolhaCofre of the SASE uncollected revenues has its SASE cash-sheet
    ''' movement: when the entry has none linked (D_RegistoFolhaCofreMovimentoASE), one SASE movement is
    ''' created per revenue (date Data, document NumeroDoc, its SASE sector, its value as a receipt, in the
    ''' principal sheet IDFolhaCofrePrincipalASE when not 0) and linked to the entry. Returns the created keys.
    ''' </summary>
    Public Function CheckEntradaFolhaCofreAsePelaRecNC(LstReceitasNC As List(Of DTOReceitaNaoCobrada), IDEscola As Integer, AnoEconomico As Integer, FKFolhaCofre As Integer, NumeroDoc As Integer, Data As Date, IDFolhaCofrePrincipalASE As Integer, UtilizadorLOG As String) As List(Of Integer)
        Dim LstPKs As New List(Of Integer)
        Dim dtLigados As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, "SELECT " & D_RegistoFolhaCofreMovimentoASE.Columns.PK_RegistoFolhaCofreMovimentoASE & " FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " WHERE " & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre & " = @FKFolhaCofre AND " & D_RegistoFolhaCofreMovimentoASE.Columns.DeletedOn & " IS NULL",
                                           SQL.Parameter("FKFolhaCofre", FKFolhaCofre))
        If dtLigados.Rows.Count > 0 Then Return LstPKs

        For Each RecNC As DTOReceitaNaoCobrada In LstReceitasNC
            Dim mov As New DALSASE.FolhaCofreMovimento()
            mov.DataMovimento = Data
            mov.NumDoc = NumeroDoc
            mov.Fk_Sector = RecNC._FKSetorASE
            mov.ReceitasDespesasDebito = CDec(RecNC._Valor)
            mov.SetColumnValue(DALSASE.FolhaCofreMovimento.Columns.DescricaoMovimento, RecNC._NomeCliente)
            If IDFolhaCofrePrincipalASE <> 0 Then mov.SetColumnValue(DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal, IDFolhaCofrePrincipalASE)
            mov.Save(UtilizadorLOG)
            LstPKs.Add(mov.Pk_FolhaCofreMovimento)
        Next
        If LstPKs.Count > 0 Then SaveRegistosFolhaCofreASE(FKFolhaCofre, LstPKs, UtilizadorLOG)
        Return LstPKs
    End Function

    ''' <summary>
    ''' Compromissos SASE da escola e ano, com valor, que não têm compromisso correspondente na
    ''' contabilidade (M_Encargo.FK_EncargoSASE).
    ''' </summary>
    Public Function Check_EncargosAseNaoContabilidade(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.FK_EncargoSASE & " FROM " & DALContab.Tables.M_Encargo & " WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ", 0) <> 0"
        Dim dtCont As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        Dim PKsContabilidade As New HashSet(Of Integer)(From r As DataRow In dtCont.Rows Select r.Try("FK_EncargoSASE", 0))

        sSQL = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & ", " & DALSASE.Encargo.Columns.NumeroDeCompromisso & ", " & DALSASE.Encargo.Columns.NumeroRDF & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE " & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola AND " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoCivil AND " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0 "
        sSQL &= "ORDER BY " & DALSASE.Encargo.Columns.NumeroRDF & " DESC"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            Dim PK As Integer = dr.Try("Pk_Encargo", 0)
            If PKsContabilidade.Contains(PK) Then Continue For
            lstItens.Add(New DTOValidadorDadosGerais(PK, "Número Compromisso (SASE) : " & dr.Try("NumeroDeCompromisso", 0) & " (RDF : " & dr.Try("NumeroRDF", 0) & ")", "Sem compromisso na contabilidade"))
        Next
        Return lstItens
    End Function

End Class
End Namespace
