' Stands in for the SaseService members its callers use that no first-commit file declares.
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
    ''' SASE counterpart of FolhaCofreService.GetFolhaCofreDoFolio: the SASE cash sheets
    ''' (Fk_FolhaCofre) of the SASE charges of the folio, after a leading -1 so the list is never empty.
    ''' </summary>
    Public Function GetFolhaCofreSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim LPksFolhaCofre As List(Of Integer) = {-1}.ToList
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.Encargo.Columns.Fk_FolhaCofre & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) AND (" & DALSASE.Encargo.Columns.Fk_FolhaCofre & " <> 0)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        LPksFolhaCofre.AddRange(DataTables.Distinct(dt, DALSASE.Encargo.Columns.Fk_FolhaCofre).ToList)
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
            Lista.Add(New DTOEncargo(e.PK_Encargo, e.NumeroCompromisso, e.DataCompromisso, CInt(Val(e.Numero_Requisicao)), e.Codigo_Requisicao, CInt(Val(e.Numero_RDF)), e.Codigo_RDF, e.Data_Requisicao, e.Data_RDF,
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
