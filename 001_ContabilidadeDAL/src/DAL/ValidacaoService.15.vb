' Checks, for one school and economic year, that the POC accounting entries linked to encargos and
' to relações de necessidades are consistent, and returns the problems as DTOValidadorDadosGerais
' entries. The public check hands years from 2018 onward to SNCValidacoesService, passing the
' class fields _hashPkEncargosTransitados and _hashPkEncargosTransitadosASE. For earlier years it
' runs one UNION query over that year's POC table and removes annulled entries. It then loads the
' encargos those entries point to, from the accounting database and, when UsaAse is set, from the
' ASE one, and appends the results of Check_CompromissosComLancamentosPOCInvalidos_V2. The private
' check lists authorised relações that no remaining POC entry references.
Imports ContabilidadeDAL.DALDTO
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports galnevex.ModelosComuns.DTO
Imports GalmelioDal
Imports GalmelioModels
Imports GalmelioProfissionalDAL.DAL_Profissional
Imports MilaLia.Core
Imports MilaLia.Core.DTO
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Export
Imports GalmelioRecorrenteDAL
Imports Galmelio.Garmetec.DTO
Imports GalmelioUpdater.API
Imports System.IO.Compression
Imports galnevex.ModelosComuns.UltimoRecurso
Imports galnevex.Services
Imports galnevex.Services.Extensions
Imports galnevex.Services.Interfaces

Namespace DAL
Partial Public Class ValidacaoService

#Region "Check_CompromissosComLancamentosPOC..."


    ''' <summary>
    ''' Verifica lançamentos POC contabilisticamente errados
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <returns>Lista com erros a apresentar na validação</returns>
    ''' <remarks></remarks>
    Public Function Check_CompromissosComLancamentosPOCInvalidos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        ' From 2018 on, the whole check belongs to SNCValidacoesService, so the code below runs
        ' only for earlier years, such as AnoEconomico 2017.
        If AnoEconomico >= 2018 Then
            Dim V = New SNCValidacoesService()
            Return V.Check_CompromissosComLancamentosPOCInvalidos(IdEscola, AnoEconomico, UsaAse, _hashPkEncargosTransitados, _hashPkEncargosTransitadosASE)
        End If


        Dim vRetorno As New List(Of DTOValidadorDadosGerais)
        ' The table name and the column prefix (_NomeTabelaPCampos) depend on the year, so every
        ' fragment of the query is built from this object instead of from fixed names.
        Dim vTabLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim util As New UtilService()

        ' The query is a UNION of six SELECTs with the same column list. Each pairs a
        ' CodigoTipoLancamento with an account prefix and the side, debit or credit, that counts.
        ' Every branch also requires the school, the year, a link to an encargo in either source,
        ' and rows that are not themselves annulments. Example: an RDFRELNEC row on account 0261
        ' with ValorCredito 100 matches the first branch, while the same account with only a debit
        ' matches none.
        Dim vSql As String = ""
        'Selecionar entradas com anulações
        vSql = "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFRELNEC') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,3) = '026') and (" & vTabLancPOC._NomeTabelaPCampos & "ValorCredito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        vSql &= "union "
        vSql &= "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFRELNEC') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,3) = '027') and (" & vTabLancPOC._NomeTabelaPCampos & "ValorDebito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        vSql &= "union "
        vSql &= "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        ' The RDF branches test only the first character of ContaPOC: credits on accounts starting
        ' with 6, 4 or 3 here, and debits on accounts starting with 2 in the next branch.
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDF') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,1) IN ('6','4','3')) and (" & vTabLancPOC._NomeTabelaPCampos & "ValorCredito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        vSql &= "union "
        vSql &= "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDF') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,1) = '2') and (" & vTabLancPOC._NomeTabelaPCampos & "ValorDebito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        vSql &= "union "
        vSql &= "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        ' The RDFLIBERTMONT branches mirror the RDFRELNEC pair: credits on the 024 prefix here,
        ' and debits on the 025 prefix in the next branch.
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFLIBERTMONT') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,3) = '024') and (" & vTabLancPOC._NomeTabelaPCampos & "ValorCredito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        vSql &= "union "
        vSql &= "select " & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DataLancamento, " & vTabLancPOC._NomeTabelaPCampos & "DescricaoLancamento, " & vTabLancPOC._NomeTabelaPCampos & "ContaPOC , " & vTabLancPOC._NomeTabelaPCampos & "ValorDebito, " & vTabLancPOC._NomeTabelaPCampos & "ValorCredito "
        vSql &= "from " & vTabLancPOC._NomeTabela & " "
        vSql &= "where (" & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & vTabLancPOC._NomeTabelaPCampos & "FK_Encargo <>0) or (" & vTabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE <>0)) and (" & vTabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFLIBERTMONT') "
        vSql &= "and (left(" & vTabLancPOC._NomeTabelaPCampos & "ContaPOC,3) = '025') and (" & vTabLancPOC._NomeTabelaPCampos & "ValorDebito <>0) and (" & vTabLancPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
        vSql &= "and (" & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        ' The ORDER BY applies to the whole UNION result, so dtLanc arrives sorted by
        ' NumeroLancamento, and the loop below visits rows in that order.
        vSql &= "order by " & vTabLancPOC._NomeTabelaPCampos & "NumeroLancamento "

        ' IdEscola and AnoEconomico are sent as parameters; only table and column names are
        ' concatenated into the text.
        Dim dtLanc As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, vSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        '[COMMENT 17-02-2020]: Ajuste para ter em consideração as anulações de lançamentos da POC
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLanc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab)

        ' When no row survives the annulment removal, the method returns an empty list without
        ' querying encargos and without calling the V2 check.
        If dtLanc.Rows.Count = 0 Then
            Return vRetorno
        Else
            Dim drs() As DataRow = dtLanc.Select("FK_Encargo > 0")
            Dim drsAse() As DataRow = dtLanc.Select("FK_EncargoSASE > 0")
            ' When no row has a positive FK_Encargo, the list holds only -1, so
            ' UtilService.BuildIN always receives a non-empty list. That value cannot come from
            ' the rows themselves, because the filter above keeps only keys greater than zero.
            Dim lPKsCompromissos As List(Of Integer) = If(drs.Length > 0, DataTables.Distinct(drs, "FK_Encargo").ToList(), New List(Of Integer) From {-1})
            Dim lPKsCompromissosASE As List(Of Integer) = If(drsAse.Length > 0, DataTables.Distinct(drsAse, "FK_EncargoSASE").ToList(), New List(Of Integer) From {-1})
            ' These lists collect the encargo keys reported in the loop and are passed to the V2
            ' check at the end. A key is added once per reported row, so it can appear more than
            ' once.
            Dim lPKsCompTransitados As New List(Of Integer)
            Dim lPKsCompTransitadosASE As New List(Of Integer)
            'Obter compromissos válidos
            vSql = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
                             DALContab.M_Encargo.NumeroRDFColumn.QualifiedName,
                             DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName,
                             DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName,
                             DALContab.M_EncargoProduto.NotaCreditoColumn.QualifiedName,
                             DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName) _
                                    .From(DALContab.M_Encargo.Schema) _
                                    .LeftOuterJoin(DALContab.M_EncargoProduto.FK_EncargoColumn, DALContab.M_Encargo.PK_EncargoColumn) _
                                    .BuildSqlStatement()
            ' The WHERE is appended to the statement from BuildSqlStatement. It keeps the
            ' collected encargos that are not extra-orçamental and whose FK_EncargoEstornado is
            ' null or zero. Because of the left join, an encargo yields one row per product line,
            ' or a single row with null product columns when it has no lines.
            vSql &= "WHERE (" & DALContab.M_Encargo.Columns.PK_Encargo & " IN " & UtilService.BuildIN(lPKsCompromissos) & ") AND (" & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND ISNULL(" & DALContab.M_Encargo.FK_EncargoEstornadoColumn.QualifiedName & ",0)=0 "

            ' No parameters are needed because the keys are already inlined through BuildIN.
            Dim dtCompro As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, vSql, SQL.EmptyParam)
            ' UnNullify is applied before the DataTable.Select filters in the loop, which compare
            ' NotaCredito and ValorTotalComIva.
            dtCompro.UnNullify()
            Dim dtComproAse As New DataTable
            ' The ASE encargos are read only when UsaAse is set. Otherwise dtComproAse stays an
            ' empty DataTable, and the SASE branch in the loop is skipped by its own UsaAse test.
            If UsaAse Then
                'Obter compromissos válidos
                vSql = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                                                InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
                                                InovarDal.DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName,
                                                InovarDal.DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName,
                                                InovarDal.DALSASE.EncargoProduto.NotaCreditoColumn.QualifiedName,
                                                InovarDal.DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName) _
                                        .From(InovarDal.DALSASE.Encargo.Schema) _
                                        .LeftOuterJoin(InovarDal.DALSASE.EncargoProduto.Fk_EncargoColumn, InovarDal.DALSASE.Encargo.Pk_EncargoColumn) _
                                        .BuildSqlStatement()
                vSql &= "WHERE (" & InovarDal.DALSASE.Encargo.Columns.Pk_Encargo & " IN " & UtilService.BuildIN(lPKsCompromissosASE) & ") AND (" & InovarDal.DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND ISNULL(" & InovarDal.DALSASE.Encargo.Fk_EncargoEstornadoColumn.QualifiedName & ",0)=0 "
                dtComproAse = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, vSql, SQL.EmptyParam)
                dtComproAse.UnNullify()
            End If


            For Each DrvView As DataRow In dtLanc.Rows
                ' Every field is read with a default, so a missing or null value becomes 0, an
                ' empty string or 1 January 1900 instead of raising.
                Dim FK_Encargo As Integer = DataRows.Try(DrvView, "FK_Encargo", 0)
                Dim FK_EncargoSase As Integer = DataRows.Try(DrvView, "FK_EncargoSase", 0)
                Dim DescLancamento As String = DataRows.Try(DrvView, "DescricaoLancamento", "")
                Dim NumLancamento As Integer = DataRows.Try(DrvView, "NumeroLancamento", 0)
                Dim DataLancamento As DateTime = DataRows.Try(DrvView, "DataLancamento", New DateTime(1900, 1, 1)).Date
                ' This suffix combines NumLancamento with the date formatted by
                ' To_ddmmyyyy_ZeroPadded and is appended to the RDF text of every entry produced
                ' from this row.
                Dim sDescLancamento As String = " (Lanc.: " & NumLancamento & " - " & DataLancamento.To_ddmmyyyy_ZeroPadded & ")"
                Dim ContaPOC As String = DataRows.Try(DrvView, "ContaPOC", "")
                Dim ValorDebito As Double = DataRows.Try(DrvView, "ValorDebito", 0R)
                Dim ValorCredito As Double = DataRows.Try(DrvView, "ValorCredito", 0R)

                Dim sTextoContaPoc As String = ""
                ' Debit takes precedence when both sides are non-zero. For example, ContaPOC 0261
                ' with ValorDebito 0 and ValorCredito 150 gives " (0261 - Crédito: 150)".
                If ValorDebito <> 0 Then
                    sTextoContaPoc = " (" & ContaPOC & " - " & "Débito: " & ValorDebito & ")"
                Else
                    sTextoContaPoc = " (" & ContaPOC & " - " & "Crédito: " & ValorCredito & ")"
                End If

                ' A row with neither key is ignored. Because of the ElseIf order, a row carrying
                ' both FK_Encargo and FK_EncargoSASE is checked only against the accounting
                ' encargos.
                If FK_Encargo = 0 And FK_EncargoSase = 0 Then

                ElseIf FK_Encargo <> 0 Then
                    ' At least one line of the encargo must have NotaCredito 0. Encargos dropped
                    ' by the SQL (extra-orçamental or estornado) have no rows here and so are
                    ' never reported.
                    Dim drComprom() As DataRow = dtCompro.Select("PK_Encargo = " & FK_Encargo & " AND NotaCredito = 0")
                    If drComprom.Count > 0 Then
                        'Obtemos Compromisso
                        Dim drNota() As DataRow = dtCompro.Select("PK_Encargo = " & FK_Encargo & " AND (NotaCredito = 1 OR ValorTotalComIva<0)")
                        ' An encargo is reported only if none of its rows is a credit note or has
                        ' a negative total. For example, three lines with NotaCredito 0 where one
                        ' has ValorTotalComIva -20 produce no entry.
                        If drNota.Count = 0 Then
                            Dim CompNumero As Integer = DataRows.Try(drComprom(0), "NumeroRDF", 0)
                            '[COMMENT 18-06-2020]: Valores transitados para 2020 não devem ser tomados em conta.
                            lPKsCompTransitados.Add(FK_Encargo)
                            ' The entry carries the encargo key, the NumeroRDF of the first
                            ' matching row (0 if missing), and a description prefixed with
                            ' "Contabilidade - ".
                            vRetorno.Add(New DTOValidadorDadosGerais(FK_Encargo, "RDF Nº " & CompNumero & sDescLancamento, "Contabilidade - " & DescLancamento & sTextoContaPoc))
                        End If
                    End If
                ElseIf FK_EncargoSase <> 0 AndAlso UsaAse Then
                    ' The same two filters as the accounting branch are applied to dtComproAse,
                    ' and the resulting entries are prefixed with "SASE - ".
                    Dim drComprom() As DataRow = dtComproAse.Select("PK_Encargo = " & FK_EncargoSase & " AND NotaCredito = 0")
                    If drComprom.Count > 0 Then
                        'Obtemos Compromisso
                        Dim drNota() As DataRow = dtComproAse.Select("PK_Encargo = " & FK_EncargoSase & " AND (NotaCredito = 1 OR ValorTotalComIva<0)")
                        If drNota.Count = 0 Then
                            Dim CompNumero As Integer = DataRows.Try(drComprom(0), "NumeroRDF", 0)
                            '[COMMENT 18-06-2020]: Valores transitados para 2020 não devem ser tomados em conta.
                            lPKsCompTransitadosASE.Add(FK_EncargoSase)
                            vRetorno.Add(New DTOValidadorDadosGerais(FK_EncargoSase, "RDF Nº " & CompNumero & sDescLancamento, "SASE - " & DescLancamento & sTextoContaPoc))
                        End If
                    End If
                End If
            Next

            ' The V2 check receives the same school, year and flag, plus the keys already reported
            ' here, and its entries are appended to the result.
            vRetorno.AddRange(New ValidacaoServiceNew().Check_CompromissosComLancamentosPOCInvalidos_V2(IdEscola, AnoEconomico, UsaAse, lPKsCompTransitados, lPKsCompTransitadosASE))

            ' The combined list is sorted by PK_Registo. OrderBy is stable, so entries with the
            ' same key keep the order in which they were added.
            Return vRetorno.OrderBy(Function(x) x.PK_Registo).ToList()
        End If
    End Function

    ''' <summary>
    ''' Reports relações that are authorised and valued but unreferenced: DataAutorizacao set,
    ''' NumeroRelacao above zero, and lines with non-zero Autorizacao and ValorTotalComIva, yet no
    ''' remaining POC lançamento points to them. Accounting relações are always read; SASE relações
    ''' only when UsaAse is set.
    ''' </summary>
    Private Function Check_RelacoesNecessidadesSemLancamentosPOC(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        ' The accounting query groups by relação and sums ValorTotalComIva over the qualifying
        ' lines. Relações with a non-zero FK_RelacaoNecessidadeSASE are left out of this list.
        Dim vRetorno As New List(Of DTOValidadorDadosGerais)

        'contabilidade
        Dim ds As DataSet = DALContab.DB.Select(
                    New SubSonic.Aggregate(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, "PK_RelacaoNecessidades", SubSonic.AggregateFunction.GroupBy),
                    New SubSonic.Aggregate(DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn, "NumeroRelacao", SubSonic.AggregateFunction.GroupBy),
                    New SubSonic.Aggregate(DALContab.M_RelacaoNecessidadesValores.ValorTotalComIvaColumn, "Total", SubSonic.AggregateFunction.Sum)) _
                    .From(DALContab.M_RelacaoNecessidades.Schema) _
                    .InnerJoin(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn) _
                    .Where(DALContab.M_RelacaoNecessidades.Columns.FK_Escola).IsEqualTo(IdEscola) _
                    .And(DALContab.M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .And(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao).IsGreaterThan(0) _
                    .And(DALContab.M_RelacaoNecessidades.Columns.DataAutorizacao).IsNotNull() _
                    .And(DALContab.M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE).IsEqualTo(0) _
                    .And(DALContab.M_RelacaoNecessidadesValores.Columns.Autorizacao).IsNotEqualTo(0) _
                    .And(DALContab.M_RelacaoNecessidadesValores.Columns.ValorTotalComIva).IsNotEqualTo(0) _
                    .OrderAsc(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao) _
                    .ExecuteDataSet

        'sase
        Dim dtSase As New DataTable
        If UsaAse Then
            ' SUM is passed as a raw column expression aliased Total. The WHERE, GROUP BY and
            ' ORDER BY are then appended to the built statement in the order SQL requires.
            Dim vSqlSase As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName,
                                                             InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName,
                                                             " SUM(" & InovarDal.DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & ") AS Total ") _
                                                    .From(InovarDal.DALSASE.RelacaoNecessidade.Schema) _
                                                    .InnerJoin(InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn) _
                                                    .BuildSqlStatement()

            vSqlSase &= "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.Columns.Fk_Escola & " = @IdEscola) AND (" & InovarDal.DALSASE.RelacaoNecessidade.Columns.AnoEconomico & " = @AnoEconomico) AND (" & InovarDal.DALSASE.RelacaoNecessidade.Columns.Numero & " > 0 ) "
            ' ISNULL turns a null Autorizacao into zero, so lines without an authorisation value
            ' are excluded.
            vSqlSase &= "AND (ISNULL(" & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Autorizacao & ", 0) <> 0 ) AND (" & InovarDal.DALSASE.RelacaoNecessidade.Columns.DataAutorizacao & " IS NOT NULL )  AND (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.ValorTotalComIva & " <> 0) "
            vSqlSase &= "GROUP BY " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            vSqlSase &= "ORDER BY " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "

            ' This query runs on the ASE connection. When UsaAse is false, dtSase stays an empty
            ' table and the second loop below does nothing.
            dtSase = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, vSqlSase, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        End If

        ' Keys from GetLPKsAnulacoesLancPoc for rows linked to either kind of relação are excluded
        ' through NOT IN, as are rows with AnulacaoDePK_LancamentoPOC set. A relação referenced
        ' only by excluded rows is therefore reported.
        Dim vTabLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        'Obter lançamentos da POC anulados
        Dim lLPKsAnulados As List(Of Integer) = UtilsSNCService.GetLPKsAnulacoesLancPoc(AnoEconomico, "((" & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade > 0) OR (" & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE > 0))")
        'Obter Fks de Necessidade dos lançamentos POC
        Dim vSql As String = "SELECT DISTINCT " & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade "
        vSql &= "FROM " & vTabLancPOC._NomeTabela & " "
        vSql &= "WHERE " & vTabLancPOC._NomeTabelaPCampos & "FK_Escola =@IdEscola AND " & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
        vSql &= "AND " & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade >0 "
        vSql &= "AND (" & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(lLPKsAnulados) & ") AND " & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        Dim dtLancamentos As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, vSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        ' These are the distinct accounting relação keys that still have at least one lançamento;
        ' the loop checks membership with Contains.
        Dim lPKsNecessidadesComLanc As List(Of Integer) = DataTables.Distinct(dtLancamentos, "FK_RelacaoNecessidade").ToList()

        ' The same query is repeated for FK_RelacaoNecessidadeSASE on the accounting connection,
        ' since both keys are columns of the POC table.
        vSql = "SELECT DISTINCT " & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE "
        vSql &= "FROM " & vTabLancPOC._NomeTabela & "  "
        vSql &= "WHERE " & vTabLancPOC._NomeTabelaPCampos & "FK_Escola =@IdEscola AND " & vTabLancPOC._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
        vSql &= "AND " & vTabLancPOC._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE >0 "
        vSql &= "AND (" & vTabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(lLPKsAnulados) & ") AND " & vTabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        Dim dtLancamentos2 As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, vSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        Dim lPKsNecessidadesComLanc2 As List(Of Integer) = DataTables.Distinct(dtLancamentos2, "FK_RelacaoNecessidadeSASE").ToList()

        ' Each accounting relação missing from lPKsNecessidadesComLanc is reported with the source
        ' "Contabilidade".
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim Total As Double = dr.Try("Total", CDbl(0))
            Dim PK_RelacaoNecessidades As Integer = dr.Try("PK_RelacaoNecessidades", 0)
            Dim NumeroRelacao As Integer = dr.Try("NumeroRelacao", 0)

            If Not lPKsNecessidadesComLanc.Contains(PK_RelacaoNecessidades) Then
                vRetorno.Add(New DTOValidadorDadosGerais(PK_RelacaoNecessidades, "REL. NEC. Nº " & NumeroRelacao, "Contabilidade"))
            End If
        Next
        For Each dr As DataRow In dtSase.Rows
            Dim Total As Double = dr.Try("Total", CDbl(0))
            ' SASE relações whose summed total is zero are skipped before the lookup.
            If Total = 0 Then
                Continue For
            End If
            Dim PK_RelacaoNecessidades As Integer = dr.Try("Pk_RelacaoNecessidade", 0)
            Dim NumeroRelacao As Integer = dr.Try("Numero", 0)

            ' Each SASE relação missing from lPKsNecessidadesComLanc2 is reported with the source
            ' "Sase".
            If Not lPKsNecessidadesComLanc2.Contains(PK_RelacaoNecessidades) Then
                vRetorno.Add(New DTOValidadorDadosGerais(PK_RelacaoNecessidades, "REL. NEC. Nº " & NumeroRelacao, "Sase"))
            End If
        Next

        ' The list keeps query order: accounting relações sorted by NumeroRelacao, followed by
        ' SASE relações sorted by Numero.
        Return vRetorno
    End Function

#End Region
End Class
End Namespace
