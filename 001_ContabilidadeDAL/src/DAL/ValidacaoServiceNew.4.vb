' Runs data-consistency checks over one school's accounting year, and each check returns a list of
' DTOValidadorDadosGerais rows, one per offending record, which is empty when nothing is wrong.
' Every check builds a SQL string from column and table names supplied by the DAL metadata, passes
' the school and year as named parameters, and runs it through SQL.Q against the accounting
' connection. The duplicate-commitment check also reads the SASE connection. Where reversals
' exist, the rows are cleaned with the UtilsSNCService removal helpers before they are turned into
' messages. The checks share no state, so they can be called in any order.
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DALDTOs
Imports Galmelio.Framework.Commons
Imports Galmelio.MoreLinq
Imports Galmelio.MoreLinq.Extensions
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Constants
Imports MilaLia.Core.Enumerations
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Util
Imports MilaLia.Models
Imports GalmelioRecorrenteDAL
Imports GalmelioServices
Imports Galmelio.Framework.Specifications
Imports System.Linq.Expressions
Imports Galmelio.Framework.Helpers
Imports ContabilidadeModels.Enumerations
Imports GalmelioProfissionalDAL
Imports MilaLia.Core.Builders
Imports System.Transactions
Imports GalmelioUpdater.API.DTOs
Imports GalmelioUpdater.API
Imports GalmelioUpdater.API.ContabilidadeNOVO


Namespace DAL
Partial Public Class ValidacaoServiceNew


#Region " _____  Check_AnaliticaSemRegistosAssociados "

    ''' <summary>
    ''' Lists analytic ledger entries that are not tied to any commitment, SASE commitment, stock
    ''' balance or SASE balance value; each surviving row yields one message keyed by its entry
    ''' number.
    ''' </summary>
    Function Check_AnaliticaSemRegistosAssociados(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim errosTotais As New List(Of DTOValidadorDadosGerais)

        ' The ledger table is chosen per year, so _NomeTabela and the _NomeTabelaPCampos column
        ' prefix must come from the same TabLanc object for the query to line up.
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)


        Dim sqlLancs As String
        ' DISTINCT on number and description collapses the many movement lines of one entry into
        ' one row, unless the lines of a single entry carry different descriptions.
        sqlLancs = "SELECT DISTINCT " & TabLanc._NomeTabelaPCampos & "NumeroLancamento, " & TabLanc._NomeTabelaPCampos & "DescricaoLancamento  "
        sqlLancs &= "FROM " & TabLanc._NomeTabela & "  "
        ' ISNULL(...,0) = 0 makes a NULL foreign key count the same as an explicit zero, meaning
        ' the entry is unassociated.
        sqlLancs &= "WHERE  (" & TabLanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_EncargoSASE,0) = 0) and "
        'Clausula adicionada na validação 006 
        sqlLancs &= "(ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_Encargo,0) = 0) and (ISNULL(" & TabLanc._NomeTabelaPCampos & "Fk_BalancoExistencias,0) = 0) and (ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_BalancoValorSASE,0) = 0) "
        ' A NULL type code becomes '0' and so never matches 'ANALITICA', which keeps untyped
        ' entries out of the result.
        sqlLancs &= "and (ISNULL(" & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento,'0') = 'ANALITICA') "
        'Adicionada cláusula para remover ou anulações 
        sqlLancs &= "AND (" & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        sqlLancs &= "ORDER BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento "
        ' The helper is called after the query because the SQL filter only drops reversal rows
        ' themselves, while the entries they reverse must also leave the table.
        Dim dt As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlLancs, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
        'Remover anulações
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "ANALITICA", "")

        ' Rows arrive already ordered by entry number, so the messages keep that order.
        For Each row As DataRow In dt.Rows
            Dim numLanc As Integer
            ' A missing or unreadable number falls back to 0 through Try, and the message then
            ' reads "Lancamento Nº 0".
            numLanc = row.Try("NumeroLancamento", 0)
            errosTotais.Add(New DTOValidadorDadosGerais(numLanc, "Lancamento Nº " & numLanc & "", row.Try("DescricaoLancamento", "")))
        Next

        Return errosTotais
    End Function

#End Region
#Region " _____  Check_EntradasFCCol5SemRecNC "
    ''' <summary>
    ''' Finds cash-sheet entry movements (movement type 1) with a non-zero column-5 value that have
    ''' no linked uncollected-revenue record, and reports each by document number, date and amount.
    ''' </summary>
    Function Check_EntradasFCCol5SemRecNC(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim errosTotais As New List(Of DTOValidadorDadosGerais)
        Dim sqlLancs As String
        ' The year and movement-type filters sit on the cash-sheet header, while the column-5
        ' value comes from the joined entry table, so a header with several entry lines can appear
        ' more than once.
        sqlLancs = "SELECT " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName
        sqlLancs &= ", " & DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & ", " & DALContab.M_FolhaCofreEntrada.ValorColuna5Column.QualifiedName & " "
        sqlLancs &= "FROM " & DALContab.Tables.M_FolhaCofreEntrada & " INNER JOIN "
        sqlLancs &= DALContab.Tables.M_FolhaCofre & " ON " & DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " LEFT OUTER JOIN "
        ' The LEFT OUTER JOIN together with the later "PK_ReceitaNaoCobrada IS NULL" test keeps
        ' only sheets that have no matching uncollected-revenue row, which is an anti-join.
        sqlLancs &= DALContab.Tables.M_ReceitasNaoCobradas & " ON " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " "
        sqlLancs &= "WHERE (" & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_FolhaCofre.FK_TipoMovimentoFolhaCofreColumn.QualifiedName & " = 1) AND (" & DALContab.M_FolhaCofreEntrada.ValorColuna5Column.QualifiedName & " <> 0) AND "
        ' The school filter is applied to the header's FK_Escola, not to the joined tables.
        sqlLancs &= "(" & DALContab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & " IS NULL) AND (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        Dim dt As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlLancs, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))

        '' Obter apenas as Folhas de Caixa correspondentes a registos do tipo SASE.
        Dim folhasSASE = (New FolhaCofreService()).GetRegistosFolhaCofreContabilidadeSase(dt.Distinct("PK_FolhaCofre")).ToList()

        ' folhasSASE holds the sheet keys, taken from the distinct PK_FolhaCofre values of this
        ' result, that the cash-sheet service reports as SASE records, and it is used only to
        ' label descriptions.
        For Each row As DataRow In dt.Rows
            Dim pk_folhacofre As Integer = row.Try("PK_FolhaCofre", 0)
            Dim numDocumento As Integer = row.Try("NumeroDocumento", 0)
            Dim valor As Double = row.Try(Of Double)("EscolaDebito", 0)
            ' For a Double, comparing to Nothing is the same as comparing to 0, so the amount
            ' shown is EscolaDebito unless that is zero, in which case column 5 is used; for
            ' example EscolaDebito 0 and ValorColuna5 12.5 shows (12.5).
            If valor = Nothing OrElse valor = 0 Then valor = row.Try(Of Double)("ValorColuna5", 0)
            Dim descricao As String = row.Try("Descricao", "")

            ' The "SASE - " prefix changes only the text; the row is still reported either way.
            If folhasSASE.Contains(pk_folhacofre) Then
                descricao = "SASE - " & descricao
            End If

            ' A missing date falls back to 1900-01-01, so the message still formats, as
            ' 01/01/1900.
            errosTotais.Add(New DTOValidadorDadosGerais(numDocumento, "Doc Nº " & numDocumento & " - " & row.Try("Data", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded() & "", descricao & " (" & valor & ")"))
        Next
        Return errosTotais
    End Function
#End Region


#Region " _____  Check_CompromissosComMovimentosPOCDuplicados  "

    ''' <summary>
    ''' For 2018 and later the whole check is delegated to SNCValidacoesService's _025 variant with
    ''' the same arguments, and its result is returned unchanged; the rest of the method runs only
    ''' for years before 2018.
    ''' </summary>
    Function Check_CompromissosComMovimentosPOCDuplicados_026(IDEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean, hashPkEncargosTransitados As HashSet(Of Integer), hashPkEncargosTransitadosASE As HashSet(Of Integer)) As List(Of DTOValidadorDadosGerais)
        If Not (AnoEconomico < 2018) Then
            Return (New SNCValidacoesService()).Check_CompromissosComMovimentosPOCDuplicados_025(IDEscola, AnoEconomico, UsaSase, hashPkEncargosTransitados, hashPkEncargosTransitadosASE)
        End If
        Dim TabLancsPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim errosTotais As New List(Of DTOValidadorDadosGerais)
        Dim ContasServ As New ContasService()
        '' obter os lancamentos POC para os registos de Relacoes de Necessidades
        Dim sqlLancs As String
        ' Selects the RDFRELNEC movements on accounts starting with 026 that point to a commitment
        ' or a SASE commitment, which are the postings whose net balance must match the
        ' commitment's total including VAT.
        sqlLancs = "SELECT DISTINCT " & TabLancsPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabLancsPoc._NomeTabelaPCampos & "FK_Encargo, " & TabLancsPoc._NomeTabelaPCampos & "FK_EncargoSASE, " & TabLancsPoc._NomeTabelaPCampos & "ContaPOC, " & TabLancsPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabLancsPoc._NomeTabelaPCampos & "ValorDebito, " & TabLancsPoc._NomeTabelaPCampos & "ValorCredito  "
        sqlLancs &= "FROM " & TabLancsPoc._NomeTabela & "  "
        ' This query has no FK_Escola condition, so the school is narrowed later by the commitment
        ' lookups, which do filter by @IDEscola.
        sqlLancs &= "WHERE  (" & TabLancsPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabLancsPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFRELNEC') AND ((" & TabLancsPoc._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & TabLancsPoc._NomeTabelaPCampos & "FK_EncargoSASE > 0)) AND (LEFT(" & TabLancsPoc._NomeTabelaPCampos & "ContaPOC,3) = '026') "
        'Adicionada cláusula para remover ou anulações 
        sqlLancs &= "AND (" & TabLancsPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        sqlLancs &= "ORDER BY " & TabLancsPoc._NomeTabelaPCampos & "NumeroLancamento "

        ' RemovePksAnulacoesFromDataTable works on movement keys (PK_LancamentoPOC), whereas the
        ' analytic check above removes by entry number.
        Dim dtLancsPoc As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlLancs, SQL.Parameter("AnoEconomico", AnoEconomico))
        'Remover anulações
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancsPoc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFRELNEC", "")


        '' Obter os Encargos associados
        sqlLancs = "SELECT " & DALContab.M_Encargo.PK_EncargoColumn.QualifiedName & ", " & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ", "
        sqlLancs &= "" & DALContab.M_Encargo.DataCompromissoColumn.QualifiedName & ", " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & ", " & DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName & " AS NumComp "
        sqlLancs &= "FROM " & DALContab.Tables.M_Encargo & " "
        sqlLancs &= "WHERE  (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (ISNULL(" & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "
        ' Extra-budget commitments are excluded here, so a movement whose commitment is
        ' extra-budget finds no row below and is skipped without a message.
        Dim dtEncargos As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlLancs, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))

        'Obter sase
        Dim dtEncargosSase = dtEncargos.Clone()
        ' The SASE table is queried only when SASE is enabled and at least one movement references
        ' a SASE commitment; otherwise dtEncargosSase stays an empty clone, so later Selects on it
        ' return no rows instead of failing.
        If UsaSase AndAlso (dtLancsPoc.Select("FK_EncargoSase > 0")).Length > 0 Then
            sqlLancs = "SELECT " & DALSase.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSase.Encargo.ValorTotalComIvaColumn.QualifiedName & ", "
            sqlLancs &= "" & DALSase.Encargo.DataDeCompromissoColumn.QualifiedName & ", " & DALSase.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSase.Encargo.NumeroDeCompromissoColumn.QualifiedName & " AS NumComp "
            sqlLancs &= "FROM " & DALSase.Tables.Encargo & " "
            sqlLancs &= "WHERE  (" & DALSase.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSase.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (ISNULL(" & DALSase.Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "
            dtEncargosSase = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, sqlLancs, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
        End If


        ' Iterates by distinct entry number, while the amounts further down are summed by
        ' commitment key across all entry numbers.
        Dim ColPkLanc As List(Of Integer) = dtLancsPoc.Distinct("NumeroLancamento").ToList()
        Dim lancProcessados As List(Of Integer) = New List(Of Integer)
        Dim encProcessados As List(Of Integer) = New List(Of Integer)
        Dim encSaseProcessados As List(Of Integer) = New List(Of Integer)

        ' Only the first row of each entry number is examined: it is added to lancProcessados, and
        ' any further row with the same number hits the Exit For.
        For Each numLanc As Integer In ColPkLanc
            '' obter o ou os registos de lancamentos POC associado ao encargo deste compromisso
            Dim lancamenots As DataRow() = dtLancsPoc.Select("NumeroLancamento = " & numLanc & "") ''

            For Each lanc As DataRow In lancamenots
                If lancProcessados.Contains(numLanc) Then Exit For
                lancProcessados.Add(numLanc)
                Dim pkencargo As Integer = lanc.Try("FK_Encargo", 0)
                Dim pkencargoSase As Integer = lanc.Try("FK_EncargoSase", 0)

                Dim colmensagens As List(Of String) = New List(Of String)

                ' A movement with both keys set is handled as a regular commitment, because the
                ' SASE branch is only reached when FK_Encargo is zero.
                If pkencargo > 0 Then
                    '' Encargos 
                    If encProcessados.Contains(pkencargo) Then Exit For
                    encProcessados.Add(pkencargo)
                    Dim encargo As DataRow() = dtEncargos.Select("PK_encargo = " & pkencargo & "")
                    ' When the commitment is not found (another school, extra-budget, or absent),
                    ' Continue For moves to the next row, which then exits because the entry
                    ' number is already processed.
                    If encargo Is Nothing OrElse encargo.Count = 0 Then
                        Continue For
                    End If
                    Dim montanteCab As Double = encargo(0).Try("ValorTotalComIva", 0.0)
                    Dim montantePoc As Double = 0.0
                    Dim dataCompromisso = encargo(0).Try(Of Date)("DataCompromisso", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()
                    '' obter os totais dos movimentos contabilisticos deste registo de lancamento
                    Dim montanteDebito As Double = 0
                    Dim montanteCredito As Double = 0

                    ' Summing over every movement of this commitment, not just this entry number,
                    ' is what lets several RDFRELNEC entries for one commitment be checked against
                    ' a single total.
                    Dim rowsMontantes As DataRow() = dtLancsPoc.Select("FK_Encargo = " & pkencargo & "")
                    For Each rowMontante As DataRow In rowsMontantes '' ciclar os registos de lancamentoPOC associados ao encargo
                        Dim codigoConta As String = rowMontante.Try("ContaPOC", "")
                        If Left(codigoConta, 3) = "026" Then
                            montanteCredito += rowMontante.Try("ValorCredito", 0.0)
                            montanteDebito += rowMontante.Try("ValorDebito", 0.0)
                        End If
                    Next
                    ' The net is debit minus credit rounded to 2 places; for example debit 200.00
                    ' and credit 60.00 give 140.00, which differs from a commitment total of
                    ' 150.00 and produces a message, while a credit of 50.00 would match.
                    montantePoc = UtilService.Arredonda(montanteDebito - montanteCredito, 2)

                    montanteCab = UtilService.Arredonda(montanteCab, 2)

                    Dim NumeroRDF As Integer = encargo(0).Try("NumeroRDF", 0)
                    ' The RDF number is preferred when it is non-zero; otherwise the commitment
                    ' number, aliased NumComp in the query, is shown.
                    Dim NumeroCompOrRDF As String = If(NumeroRDF <> Nothing AndAlso NumeroRDF <> 0, "RDF Nº " & NumeroRDF, "Comp. Nº " & encargo(0).Try("NumComp", 0))
                    '' verificar se montante do lancamento é igual ao montante do previsto
                    If montanteCab <> montantePoc Then
                        ''  montante não reflecte o total dos compromissos
                        errosTotais.Add(New DTOValidadorDadosGerais(pkencargo, NumeroCompOrRDF & " (" & dataCompromisso & ") (" & montanteCab & ")", " (POC: " & montantePoc & ")"))
                    End If


                ElseIf pkencargoSase > 0 Then
                    ' ' ENCARGOS SASE
                    If encSaseProcessados.Contains(pkencargoSase) Then Exit For
                    ' This mirrors the regular-commitment branch, but reads the SASE commitment
                    ' table, its DataDeCompromisso column and the FK_EncargoSase movement key, and
                    ' tracks repeats in a separate list so keys from the two sources never
                    ' collide.
                    encSaseProcessados.Add(pkencargoSase)
                    Dim encargo As DataRow() = dtEncargosSase.Select("PK_encargo = " & pkencargoSase & "")
                    If encargo Is Nothing OrElse encargo.Count = 0 Then
                        Continue For
                    End If
                    Dim montanteCab As Double = encargo(0).Try("ValorTotalComIva", 0.0)
                    Dim montantePoc As Double = 0.0
                    Dim dataCompromisso = encargo(0).Try(Of Date)("DataDeCompromisso", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()
                    '' obter os totais dos movimentos contabilisticos deste registo de lancamento
                    Dim montanteDebito As Double = 0
                    Dim montanteCredito As Double = 0

                    ' The SASE key lookup and this sum match on the same FK_EncargoSase value, so
                    ' the SASE total and the POC net refer to the same commitment.
                    Dim rowsMontantes As DataRow() = dtLancsPoc.Select("FK_EncargoSase = " & pkencargoSase & "")
                    For Each rowMontante As DataRow In rowsMontantes '' ciclar os registos de lancamentoPOC associados ao encargo
                        Dim codigoConta As String = rowMontante.Try("ContaPOC", "")
                        If Left(codigoConta, 3) = "026" Then
                            montanteCredito += rowMontante.Try("ValorCredito", 0.0)
                            montanteDebito += rowMontante.Try("ValorDebito", 0.0)
                        End If
                    Next
                    montantePoc = UtilService.Arredonda(montanteDebito - montanteCredito, 2)

                    montanteCab = UtilService.Arredonda(montanteCab, 2)

                    Dim NumeroRDF As Integer = encargo(0).Try("NumeroRDF", 0)
                    ' The "SASE" prefix in the second text is the only thing that tells these
                    ' messages apart from regular-commitment messages with the same number.
                    Dim NumeroCompOrRDF As String = If(NumeroRDF <> Nothing AndAlso NumeroRDF <> 0, "RDF Nº " & NumeroRDF, "Comp. Nº " & encargo(0).Try("NumComp", 0))
                    '' verificar se montante do lancamento é igual ao montante do previsto
                    If montanteCab <> montantePoc Then
                        ''  montante não reflecte o total dos compromissos
                        errosTotais.Add(New DTOValidadorDadosGerais(pkencargoSase, NumeroCompOrRDF & " (" & dataCompromisso & ") (" & montanteCab & ")", "SASE (POC: " & montantePoc & ")"))
                    End If

                End If


            Next

        Next
        Return errosTotais
    End Function

#End Region

    '' Validação #028 - Existe Conta de Gerência para o Ano Económico em Análise?
    Function Check_ContaGerenciaNaoCriada(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim errosTotais As New List(Of DTOValidadorDadosGerais)

        ' The year key is resolved first because the management-account lookup is keyed by school
        ' and year record, not by the calendar year.
        Dim PkAnoEc As Integer = (New AnoEconomicoConfService()).GetPKAnoEconomico(IDEscola, AnoEconomico)

        Dim PkContaGerencia As Integer = (New ContaGerenciaService()).GetPKContaGerencia(IDEscola, PkAnoEc)
        ' A key of 0 is taken to mean no management account exists, which produces a single
        ' message with key 0; otherwise the list is returned empty.
        If PkContaGerencia = 0 Then
            errosTotais.Add(New DTOValidadorDadosGerais(0, "Conta Gerência", "Não existe Conta de Gerência"))
        End If


        Return errosTotais
    End Function

End Class
End Namespace
