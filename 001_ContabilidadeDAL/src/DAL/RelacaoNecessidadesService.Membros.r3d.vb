' Stands in for RelacaoNecessidadesService.GetListaRelacaoNecessidades, the list read its callers use that the first commit does not hold.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' The needs lists (M_RelacaoNecessidades) of the school and year, closed ones included, ordered
        ''' by number, each with its current balance (GetSaldoAtualRelacaoNecessidadesValor), its
        ''' commitment number and the first requisition and RDF numbers of its lines
        ''' (GetListaNumReqNumRDF_RelNEc). IDRequisitante and IDTipoRelacao filter only when not 0
        ''' (every caller passes 0). With UsaASE, a list tied to a SASE list also gets that list's data
        ''' (GetDadosBasicosRelacaoNecessidadeASE).
        ''' </summary>
        Public Function GetListaRelacaoNecessidades(IDEscola As Integer, AnoEconomico As Integer, IDRequisitante As Integer, IDTipoRelacao As Integer, UsaASE As Boolean) As List(Of DTORelacaoNecessidades)
            Dim Lista As New List(Of DTORelacaoNecessidades)

            Dim sSQL As String = DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.NumeroRelacao,
                                           M_RelacaoNecessidades.Columns.CodigoRelacao,
                                           M_RelacaoNecessidades.Columns.DataRelacao,
                                           M_RelacaoNecessidades.Columns.FK_Requisitante,
                                           D_Requisitante.Columns.NomeRequisitante,
                                           M_RelacaoNecessidades.Columns.Observacoes,
                                           M_RelacaoNecessidades.Columns.DataEconomato,
                                           M_RelacaoNecessidades.Columns.ObservacoesEconomato,
                                           M_RelacaoNecessidades.Columns.DataCabimento,
                                           M_RelacaoNecessidades.Columns.ObservacoesCabimento,
                                           M_RelacaoNecessidades.Columns.DataAutorizacao,
                                           M_RelacaoNecessidades.Columns.ObservacoesAutorizacao,
                                           M_RelacaoNecessidades.Columns.Encerrada,
                                           M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.DescricaoTipoRelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE,
                                           M_RelacaoNecessidades.Columns.RelacaoSemProdutos,
                                           M_RelacaoNecessidades.MedidaColumn.QualifiedName).
                                    From(M_RelacaoNecessidades.Schema).
                                    LeftOuterJoin(D_Requisitante.PK_RequisitanteColumn, M_RelacaoNecessidades.FK_RequisitanteColumn).BuildSqlStatement()

            sSQL &= " WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            sSQL &= " AND (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            If IDRequisitante <> 0 Then sSQL &= " AND (" & M_RelacaoNecessidades.FK_RequisitanteColumn.QualifiedName & " = @IDRequisitante) "
            If IDTipoRelacao <> 0 Then sSQL &= " AND (" & M_RelacaoNecessidades.FK_TipoRelacaoNecessidadesColumn.QualifiedName & " = @IDTipoRelacao) "
            sSQL &= "ORDER BY " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola),
                                        SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDRequisitante", IDRequisitante),
                                        SQL.Parameter("IDTipoRelacao", IDTipoRelacao))
            If dt.Rows.Count = 0 Then Return Lista

            Dim LPKs As List(Of Integer) = dt.Distinct("PK_RelacaoNecessidades").ToList()
            Dim DcSaldos As Dictionary(Of Integer, Double) = GetSaldoAtualRelacaoNecessidadesValor(LPKs)
            Dim DcNumeros As Dictionary(Of Integer, Tuple(Of List(Of Integer), List(Of Integer))) = GetListaNumReqNumRDF_RelNEc(LPKs)
            Dim DcCabimentos As Dictionary(Of Integer, DTODadosCabimento) = GetDcCabimentosContabilidade(AnoEconomico)

            For Each drow As DataRow In dt.Rows
                Dim PK As Integer = drow.Try("PK_RelacaoNecessidades", 0)
                Dim DataRel As String = ""
                If drow("DataRelacao") IsNot DBNull.Value Then DataRel = drow("DataRelacao")
                Dim DataEcon As String = ""
                If drow("DataEconomato") IsNot DBNull.Value Then DataEcon = drow("DataEconomato")
                Dim DataCab As String = ""
                If drow("DataCabimento") IsNot DBNull.Value Then DataCab = drow("DataCabimento")
                Dim DataAut As String = ""
                If drow("DataAutorizacao") IsNot DBNull.Value Then DataAut = drow("DataAutorizacao")

                Dim NumCabimento As Integer = 0
                If DcCabimentos.ContainsKey(PK) Then NumCabimento = DcCabimentos(PK).NumeroCabimento
                Dim Saldo As Double = 0
                If DcSaldos.ContainsKey(PK) Then Saldo = DcSaldos(PK)

                Dim FKSase As Integer = drow.Try(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0)
                Dim DtoSase As InovarServices.DALDTOsSASE.DTORelacaoNecessidades = Nothing
                If UsaASE AndAlso FKSase > 0 Then DtoSase = GetDadosBasicosRelacaoNecessidadeASE(FKSase)

                Dim Rel As New DTORelacaoNecessidades(PK,
                                                      drow.Try("NumeroRelacao", 0),
                                                      drow.Try("CodigoRelacao", ""),
                                                      DataRel,
                                                      drow.Try("FK_Requisitante", 0),
                                                      drow.Try("NomeRequisitante", ""),
                                                      drow.Try("Observacoes", ""),
                                                      DataEcon,
                                                      drow.Try("ObservacoesEconomato", ""),
                                                      DataCab,
                                                      drow.Try("ObservacoesCabimento", ""),
                                                      DataAut,
                                                      drow.Try("ObservacoesAutorizacao", ""),
                                                      "",
                                                      "",
                                                      False, Saldo, drow.Try("Encerrada", False), drow.Try("FK_TipoRelacaoNecessidades", 0), drow.Try("DescricaoTipoRelacaoNecessidades", ""),
                                                      FKSase, Nothing, NumCabimento, DtoSase, drow.Try("RelacaoSemProdutos", False), drow.Try(M_RelacaoNecessidades.Columns.Medida, 0))

                If DcNumeros.ContainsKey(PK) Then
                    If DcNumeros(PK).Item1.Count > 0 Then Rel.NumeroRequisicao = DcNumeros(PK).Item1(0)
                    If DcNumeros(PK).Item2.Count > 0 Then Rel.NumeroRDF = DcNumeros(PK).Item2(0)
                End If

                Lista.Add(Rel)
            Next

            Return Lista
        End Function

    End Class
End Namespace
