' Runs data-consistency checks for the accounting data of one school and fiscal year, and returns
' each problem found as a DTO row for a validation list. Every check follows the same path: build
' SQL from qualified column names and run it on the Contabilidade connection (the ASE connection
' when ASE relations are checked), then drop annulled entries, then match rows in memory with
' DataTable.Select. The year picks the POC entries table through
' UtilsSNCService.GetTableNameLancamentosPOC. From 2018 the checks change: other accounts are
' used, only authorised values count, and one check hands off to SNCValidacoesService.
Imports ContabilidadeDAL.DALContab
Imports System.Collections.Generic
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia
Imports InovarDal
Imports System.Linq

Namespace DAL
    Partial Public Class ValidacaoServiceNew


#Region "NOVOS"

        ''' <summary>
        ''' Verificar se existem Folha Cofre com movimentos POC inválidos.
        ''' Folha Cofre tem o número da Folha Cofre e os números de lançamento tbm.
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Check_FolhaCofreBancoComMovimentosPOCInvalidos_V2(
        ByVal IDEscola As Integer, _
        ByVal AnoEconomico As Integer, _
        ByVal LNums As List(Of Integer)
        ) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)

            ' Holds one row for each safe sheet that has no matching account-'1' entry. Every row
            ' is created with ID 0.
            Dim DTOListReturn As New List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)

            ' The entry numbers in LNums are left out of the search. Adding -1 keeps the list
            ' given to BuildIN from being empty, and it excludes nothing unless an entry has that
            ' number. The caller's list is changed in place.
            If LNums.Count = 0 Then LNums.Add(-1)

            'Obter todas as folhas de cofre não anuladas com movimento por caixa de crédito ou de débito diferente de 0.
            'Juntamente com a respetiva pk de regcofre se existir.
            Dim SQL As String = "SELECT " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", " & M_FolhaCofre.DataColumn.QualifiedName & ", " & M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ", "
            SQL &= D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " "
            ' The RIGHT OUTER JOIN keeps every safe sheet, even one with no ASE movement registry
            ' row. For such a sheet, FK_FolhaCofreMovimentoASE comes back NULL, and dr.Try reads
            ' it as 0.
            SQL &= "FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " RIGHT OUTER JOIN "
            SQL &= Tables.M_FolhaCofre & " ON " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            SQL &= "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) and ((" & M_FolhaCofre.CaixaCreditoColumn.QualifiedName & " <> 0) OR (" & M_FolhaCofre.CaixaDebitoColumn.QualifiedName & " <> 0)) "

            ' Only sheets with a non-zero cash credit or debit are read. The order by document
            ' number sets the order of the returned messages.
            SQL &= "ORDER BY " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "
            Dim dtFolhasCofre As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

            'Obter todas as lancamentos poc referentes a estas folhas de cofre
            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Reads the account-'1' entries that are linked to a sheet through FK_FolhaCofre or
            ' FK_FolhaCofreSASE. Annulling entries are left out here, and annulled ones are
            ' removed at the next step.
            SQL = "SELECT " & tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & tab._NomeTabelaPCampos & "FK_FolhaCofre, " & tab._NomeTabelaPCampos & "FK_FolhaCofreSASE "
            SQL &= "FROM " & tab._NomeTabela & "  "
            SQL &= "WHERE (LEFT(" & tab._NomeTabelaPCampos & "ContaPOC, 1) = '1') AND ((" & tab._NomeTabelaPCampos & "FK_FolhaCofre <> 0) OR (" & tab._NomeTabelaPCampos & "FK_FolhaCofreSASE <> 0)) "
            SQL &= "AND (" & tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tab._NomeTabelaPCampos & "NumeroLancamento NOT IN " & UtilService.BuildIN(LNums, "") & ") "
            SQL &= "AND (" & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            Dim dtFCPOC As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
            ' Removes the rows that belong to annulled entries of the safe-sheet/SASE kind.
            ' Without this, an annulled entry would count as a valid match.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtFCPOC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreSaseContab, "", "")

            'Criar dicionario para relacao PK_Movimento Folha Cofre ASE com as PKs de Folha Cofre.
            Dim relacFKMovFC_PKFolhaCofre As New Dictionary(Of Integer, List(Of Integer))
            ' The relation map from movement to related sheet keys is loaded only when some sheet
            ' has an ASE movement. Otherwise it stays empty.
            If dtFolhasCofre.Select("FK_FolhaCofreMovimentoASE <> 0").Count > 0 Then
                relacFKMovFC_PKFolhaCofre = New FolhaCofreSaseService().GetRelacaoFKMovFC_PKFolhaCofre(IDEscola, AnoEconomico)
            End If

            'Percorrer as folhas de cofre a verificar se existem lançamentos POC no movimento respetivo
            For Each dr As DataRow In dtFolhasCofre.Rows

                Dim pkFolhaCofre As Integer = dr.Try("PK_FolhaCofre", 0)
                Dim FK_FolhaCofreInicial As Integer = dr.Try("FK_FolhaCofreInicial", 0) 'Tem valor diferente de 0 se existir uma remessa de fundos de cofre
                Dim fkMovFCASE As Integer = dr.Try("FK_FolhaCofreMovimentoASE", 0)

                Dim drswithpkfc() As DataRow = Nothing

                ' The match is chosen in order. With an ASE movement, entries are matched on
                ' FK_FolhaCofreSASE against the movement key plus its related keys (movement 7
                ' related to 12 and 13 gives a filter over 7, 12 and 13). Otherwise a sheet with
                ' an initial sheet matches either key, and a plain sheet matches its own key.
                If fkMovFCASE <> 0 Then
                    'Obter as pks de folha cofre relacionadas com este movimento da ase
                    'Obter lista com as pks associadas ao movimento deste dr (a lista tem a pk de ase)
                    Dim lFKsMovASE As List(Of Integer) = New Integer() {fkMovFCASE}.ToList()
                    'Juntar à lista as pks dos registos associados
                    If relacFKMovFC_PKFolhaCofre.ContainsKey(fkMovFCASE) Then
                        lFKsMovASE.AddRange(relacFKMovFC_PKFolhaCofre(fkMovFCASE))
                    End If
                    'Obter os lançamentos associados à lista
                    drswithpkfc = dtFCPOC.Select("FK_FolhaCofreSASE IN " & UtilService.BuildIN(lFKsMovASE, "") & "")

                ElseIf FK_FolhaCofreInicial <> 0 Then
                    drswithpkfc = dtFCPOC.Select("FK_FolhaCofre IN (" & pkFolhaCofre & ", " & FK_FolhaCofreInicial & ")")
                ElseIf pkFolhaCofre <> 0 Then
                    drswithpkfc = dtFCPOC.Select("FK_FolhaCofre = " & pkFolhaCofre & "")
                End If


                ' And binds tighter than OrElse. The fallback runs when no case was picked (all
                ' three keys 0, which then filters on FK_FolhaCofre = 0), or when the ASE lookup
                ' found nothing for a sheet that has both a movement and a key. In that case it
                ' retries on FK_FolhaCofre.
                If drswithpkfc Is Nothing OrElse drswithpkfc.Count = 0 And (fkMovFCASE <> 0 AndAlso pkFolhaCofre <> 0) Then
                    ' 1. Verificar inicialmente se exist registosPOC por levantar(FK_FolhaCofreSASE <>0 com FK_FolhaCofre = pkFolhaCofre))=> nao adianta procurar os LYS
                    '2. Se nao existir, procurar criterio mais generico(registos por levantar ou registos ys)
                    If FK_FolhaCofreInicial <> 0 Then
                        '3. Nao tem LYS associados e tem registos ys associados. ( fase nao tem compromisso rdf)
                        drswithpkfc = dtFCPOC.Select("FK_FolhaCofre IN (" & pkFolhaCofre & ", " & FK_FolhaCofreInicial & ")")
                    Else
                        '4. Nao tem LYS associados e nao tem registos ys associados. ( folha pode ter compromisso rdf)
                        drswithpkfc = dtFCPOC.Select("FK_FolhaCofre = " & pkFolhaCofre & "")
                    End If

                End If

                ' Still no entry, so the sheet is reported. A missing date prints as 01/01/1900
                ' and a missing number as 0.
                If drswithpkfc Is Nothing OrElse drswithpkfc.Count = 0 Then
                    Dim dataFC As String = dr.Try("Data", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                    Dim numFC As Integer = dr.Try("NumeroDocumento", 0)
                    Dim desc As String = "Folha Cofre Dia " & dataFC & " Nº " & numFC & " - " & dr.Try("Descricao", "") & ""
                    DTOListReturn.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(0, "Lançamentos sem conta '1'", desc))
                End If
            Next

            Return DTOListReturn

        End Function

        ''' <summary>
        ''' Compares the VAT-inclusive total of each needs relation with the net POC entries posted
        ''' to it. It reports any gap, and also reports authorised relations that have no entries at
        ''' all.
        ''' </summary>
        Public Function Check_RelacoesNecComTotalDiferenteLancamentosPOC(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, UsaAse As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)
            Dim lDTO As New List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)

            'RELACOES NECESSIDADE - calcular totais com iva
            Dim SQL As String = "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & ", SUM(" & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & ") AS Total, "
            SQL &= "MAX(" & M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName & ") as DataAutorizacao "
            SQL &= "FROM " & Tables.M_RelacaoNecessidades & " INNER JOIN "
            SQL &= Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " "
            SQL &= "WHERE (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
            ' Relations that point to an ASE relation are left out, so those amounts are compared
            ' only on the ASE side.
            SQL &= "AND (ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) "
            ' From 2018 only authorised value lines count toward the total. Earlier years count
            ' all lines.
            If AnoEconomico >= 2018 Then
                SQL &= "AND (" & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & "=1) "
            End If
            SQL &= "GROUP BY " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
            Dim dtRelYE As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))

            'ASE
            Dim dtRelAse As New DataTable
            ' Without UsaAse, dtRelAse stays an empty table with no columns. The ASE branch in the
            ' entries loop and the ASE pass below then do nothing.
            If UsaAse Then
                SQL = "SELECT " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & ", SUM(" & DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & ") AS Total, "
                SQL &= "MAX(" & DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName & ") as DataAutorizacao "
                SQL &= "FROM " & DALSASE.Tables.RelacaoNecessidade & " INNER JOIN "
                SQL &= DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " = " & DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " "
                SQL &= "WHERE (" & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IdEscola) "
                If AnoEconomico >= 2018 Then
                    SQL &= "AND (" & DALSASE.RelacaoNecessidadesProduto.AutorizacaoColumn.QualifiedName & "=1) "
                End If
                SQL &= "GROUP BY " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
                dtRelAse = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))
            End If

            'Obter lancamentos POC YE

            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Gets the annulment-related entry keys for relation-linked entries. The entries query
            ' below excludes them with NOT IN, along with the annulling entries themselves.
            Dim LPKsAnulacoes As List(Of Integer) = UtilsSNCService.GetLPKsAnulacoesLancPoc(AnoEconomico, "((" & tab._NomeTabelaPCampos & "FK_RelacaoNecessidade > 0) OR (" & tab._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE > 0))")


            ' Grouping on both relation keys gives one row per relation, with the summed debit
            ' (VD) and credit (VC).
            SQL = "select sum(" & tab._NomeTabelaPCampos & "ValorDebito) AS VD, sum(" & tab._NomeTabelaPCampos & "ValorCredito) AS VC, " & tab._NomeTabelaPCampos & "FK_RelacaoNecessidade, " & tab._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE "
            SQL &= "from " & tab._NomeTabela & " "
            SQL &= "where (" & tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & tab._NomeTabelaPCampos & "FK_RelacaoNecessidade >0) or (" & tab._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE >0)) "
            SQL &= "and (" & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & tab._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(LPKsAnulacoes, "") & ") "
            ' From 2018 the entries on accounts starting '024' are compared. Earlier years use
            ' '023'.
            If AnoEconomico >= 2018 Then
                SQL &= "AND (LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,3) = '024') "
            Else
                SQL &= "AND (LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,3) = '023') "
            End If
            SQL &= "GROUP BY " & tab._NomeTabelaPCampos & "FK_RelacaoNecessidade, " & tab._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE "
            Dim dtLancs As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))


            For Each drLanc As DataRow In dtLancs.Rows 'Ciclar pelos totais lançados por relação, ou rel da yellow ou relas da ase
                Dim fkRelacaoYE As Integer = drLanc.Try("FK_RelacaoNecessidade", 0)
                Dim FKRelacaoNecessidadeSASE As Integer = drLanc.Try("FK_RelacaoNecessidadeSASE", 0)
                ' The net amount posted is rounded debit minus rounded credit. For example, VD
                ' 1500.004 and VC 200 give 1300.00.
                Dim valorRelacao As Double = UtilService.Arredonda(drLanc.Try("VD", 0.0), 2) - UtilService.Arredonda(drLanc.Try("VC", 0.0), 2)

                ' When an entry row has both keys, the relation key takes precedence and the SASE
                ' key is ignored.
                If fkRelacaoYE <> 0 Then

                    Dim drsRelYE() As DataRow = dtRelYE.Select("PK_RelacaoNecessidades = " & fkRelacaoYE & "")

                    ' The entries query has no school filter. Entries whose relation is not in
                    ' dtRelYE are skipped without a message: another school, ASE-linked, or
                    ' without authorised lines.
                    If drsRelYE Is Nothing OrElse drsRelYE.Count = 0 Then
                        Continue For
                    End If

                    Dim valorTotalComIvaYE As Double = UtilService.Arredonda(drsRelYE(0).Try("Total", 0.0), 2)
                    ' For example, 1300.00 posted against a relation total of 1250.00 gives a
                    ' difference of 50, which is reported. An exact match of 0 is not reported.
                    Dim diferenca As Double = UtilService.Arredonda(valorRelacao - valorTotalComIvaYE, 2)
                    If diferenca <> 0 Then
                        Dim nomeRel As String = "Rel. Nº " & drsRelYE(0).Try("NumeroRelacao", 0)
                        lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(fkRelacaoYE, nomeRel, "Diferença de: " & diferenca & ""))
                    End If

                ElseIf FKRelacaoNecessidadeSASE <> 0 Then

                    ' Guards the Select below, because without UsaAse the table has no
                    ' Pk_RelacaoNecessidade column.
                    If dtRelAse.Rows.Count > 0 Then

                        Dim drsRelASE() As DataRow = dtRelAse.Select("Pk_RelacaoNecessidade = " & FKRelacaoNecessidadeSASE & "")
                        If drsRelASE Is Nothing OrElse drsRelASE.Count = 0 Then
                            Continue For
                        End If

                        Dim valorTotalComIva As Double = UtilService.Arredonda(drsRelASE(0).Try("Total", 0.0), 2)
                        Dim diferenca As Double = UtilService.Arredonda(valorRelacao - valorTotalComIva, 2)
                        If diferenca <> 0 Then
                            Dim nomeRel As String = "Rel. Nº " & drsRelASE(0).Try("Numero", 0) & " (SASE)"
                            lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(FKRelacaoNecessidadeSASE, nomeRel, "Diferença de: " & diferenca & ""))
                        End If

                    End If

                End If
            Next

            'ASE: Percorrer a DT das relações ase para ver se estas tem valor de lanc poc
            'Ex. tem rel 131 de de 2000€ na ye. Depois tem rel ASE 131 de 100€. Aqui tenho de adicionar à lista a rel ase 131 com dif de 100€
            For Each drRelAse As DataRow In dtRelAse.Rows

                Dim FKRelacaoNecessidadeSASE As Integer = drRelAse.Try("Pk_RelacaoNecessidade", 0)
                Dim DataAutorizacao As Date = drRelAse.Try(Of Date)("DataAutorizacao", Nothing)
                ' A relation whose maximum authorisation date comes back as the default Date is
                ' skipped. Only relations with an authorisation date are reported as missing
                ' entries.
                If DataAutorizacao = Nothing Then
                    Continue For
                End If

                Dim drsLancASE() As DataRow = dtLancs.Select("FK_RelacaoNecessidadeSASE = " & FKRelacaoNecessidadeSASE & "")

                If drsLancASE Is Nothing OrElse drsLancASE.Count = 0 Then
                    Dim valorRelacao As Double = 0
                    Dim valorTotalComIvaASE As Double = UtilService.Arredonda(drRelAse.Try("Total", 0.0), 2)
                    Dim diferenca As Double = UtilService.Arredonda(valorRelacao - valorTotalComIvaASE, 2)
                    If diferenca <> 0 Then
                        Dim nomeRel As String = "Rel. Nº " & drRelAse.Try("Numero", 0) & " (SASE)"
                        lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(FKRelacaoNecessidadeSASE, nomeRel, "Diferença de: " & diferenca & ""))
                    End If
                End If

            Next

            'Yellow: Percorrer a DT das relações yellow para ver se estas tem valor de lanc poc
            For Each drRelyellow As DataRow In dtRelYE.Rows

                Dim fkRelacaoYE As Integer = drRelyellow.Try("PK_RelacaoNecessidades", 0)
                Dim DataAutorizacao As Date = drRelyellow.Try(Of Date)("DataAutorizacao", Nothing)
                If DataAutorizacao = Nothing Then
                    Continue For
                End If

                Dim drsLancYE() As DataRow = dtLancs.Select("FK_RelacaoNecessidade = " & fkRelacaoYE & "")

                If drsLancYE Is Nothing OrElse drsLancYE.Count = 0 Then
                    Dim valorRelacao As Double = 0
                    Dim valorTotalComIvaYE As Double = UtilService.Arredonda(drRelyellow.Try("Total", 0.0), 2)
                    Dim diferenca As Double = UtilService.Arredonda(valorRelacao - valorTotalComIvaYE, 2)
                    If diferenca <> 0 Then
                        Dim nomeRel As String = "Rel. Nº " & drRelyellow.Try("NumeroRelacao", 0)
                        lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(fkRelacaoYE, nomeRel, "Diferença de: " & diferenca & ""))
                    End If

                End If

            Next

            Return lDTO

        End Function


        ''' <summary>
        ''' Finds commitments whose RDF-type entries (RDFRELNEC, RDF, RDFLIBERTMONT, RDFTRANSFARM)
        ''' span more than one entry number. It returns one row for each commitment key and
        ''' description group found.
        ''' </summary>
        Public Function Check_EncargosComNumLancDiferentePorTipo(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)
            Dim lDTO As New List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)
            Dim sql As String

            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Groups by commitment, type code, ASE commitment and description.
            ' MAX(NumeroLancamento) keeps only the highest entry number of each group.
            sql = "select MAX(" & tab._NomeTabelaPCampos & "NumeroLancamento) AS NumeroLancamento, " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "CodigoTipoLancamento, " & tab._NomeTabelaPCampos & "FK_EncargoSASE, " & tab._NomeTabelaPCampos & "DescricaoLancamento "
            sql &= "from " & tab._NomeTabela & " "
            sql &= "where (" & tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
            ' Entries annulled by another entry are left out too, so only live entry numbers are counted.
            sql &= "and (" & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND " & UtilsSNCService.GetQuerySemAnulacoesLancPoc(AnoEconomico, "") & " "
            sql &= "GROUP BY " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "CodigoTipoLancamento, " & tab._NomeTabelaPCampos & "FK_EncargoSASE, " & tab._NomeTabelaPCampos & "DescricaoLancamento "
            ' For example, commitment 40 with RDF entries numbered 15 and 22 gives one row with
            ' number 22. Entries of one commitment with different descriptions or type codes fall
            ' into separate groups and are counted apart.
            sql &= "HAVING (" & tab._NomeTabelaPCampos & "CodigoTipoLancamento IN ('RDFRELNEC', 'RDF', 'RDFLIBERTMONT', 'RDFTRANSFARM')) AND (COUNT(DISTINCT " & tab._NomeTabelaPCampos & "NumeroLancamento) > 1) "
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
            ' Removes rows whose entry number belongs to an annulment among these four type codes.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('RDFRELNEC','RDF','RDFLIBERTMONT','RDFTRANSFARM')", "")


            For Each dr As DataRow In dt.Rows
                Dim FK_Encargo As Integer = dr.Try("FK_Encargo", 0)
                Dim FK_EncargoSASE As Integer = dr.Try("FK_EncargoSASE", 0)
                Dim desc As String = dr.Try("DescricaoLancamento", "")
                ' The commitment key wins over the ASE key. ASE rows are marked with "SASE" in the
                ' third field. Rows where both keys are 0 add nothing.
                If FK_Encargo <> 0 Then
                    lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(FK_Encargo, desc, ""))
                ElseIf FK_EncargoSASE <> 0 Then
                    lDTO.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(FK_EncargoSASE, desc, "SASE"))
                End If

            Next

            Return lDTO
        End Function

        ''' <summary>
        ''' Lists the entries of commitments with NumeroRDF 0 that hit accounts 6, 22, 024 or 025.
        ''' From 2018 the whole check is delegated to SNCValidacoesService, with its own result.
        ''' </summary>
        Public Function Check_CompromissosSemRDF_MovimentaramContasRDF(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
            If AnoEconomico >= 2018 Then
                Dim val As New SNCValidacoesService
                Return val.Check_CompromissosSemRDF_MovimentaramContasRDF(IdEscola, AnoEconomico)
            End If

            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim ListDTO As New List(Of DTOLancamentoContaPOC)

            'Registos de encargos sem RDF que têm 6, 22, 024 ou 025 na conta
            'Ou seja, movimentaram contas da pagar ou adiantamentos que não tiveram RDF
            Dim SQL As String = "SELECT " & tab._NomeTabela & ".* FROM " & tab._NomeTabela & " "
            ' The first half joins on the commitment key. The half after UNION joins the
            ' commitment's FK_EncargoSASE to the entry's ASE key. UNION drops rows that appear in
            ' both halves.
            SQL &= "INNER JOIN " & Tables.M_Encargo & " ON " & M_Encargo.PK_EncargoColumn.QualifiedName & "=" & tab._NomeTabelaPCampos & "FK_Encargo "
            SQL &= "WHERE " & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            SQL &= "AND " & tab._NomeTabelaPCampos & "FK_Encargo >0 AND " & M_Encargo.NumeroRDFColumn.QualifiedName & "=0 AND " & tab._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
            SQL &= "AND (LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,1)='6' OR LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,2)='22' OR LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,3) IN ('024','025')) "
            SQL &= "UNION "
            SQL &= "SELECT " & tab._NomeTabela & ".* FROM " & tab._NomeTabela & " "
            SQL &= "INNER JOIN " & Tables.M_Encargo & " ON " & M_Encargo.FK_EncargoSASEColumn.QualifiedName & "=" & tab._NomeTabelaPCampos & "FK_EncargoSASE "
            SQL &= "WHERE " & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            SQL &= "AND " & tab._NomeTabelaPCampos & "FK_EncargoSASE >0 AND " & M_Encargo.NumeroRDFColumn.QualifiedName & "=0 AND " & tab._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
            SQL &= "AND (LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,1)='6' OR LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,2)='22' OR LEFT(" & tab._NomeTabelaPCampos & "ContaPOC,3) IN ('024','025')) "
            ' The ORDER BY applies to the combined result, so the entries come back ordered by
            ' entry number.
            SQL &= "ORDER BY " & tab._NomeTabelaPCampos & "NumeroLancamento "
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
            ' Removes annulled commitment entries before the DTOs are built.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")


            Dim ctrlsvc As New ContasService
            Dim dicContas As Dictionary(Of String, ContabilidadeDAL.DALDTOs.DTOContas) = ctrlsvc.GetContas(IdEscola, False, AnoEconomico)

            ' Builds a map from account code to description. BuildDTOLancamentoPOC uses it to
            ' label each entry's account.
            Dim dicContasDescs As Dictionary(Of String, String) = dicContas.ToDictionary(Of String, String)(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

            For Each dr As DataRow In dt.Rows
                ListDTO.Add(ctrlsvc.BuildDTOLancamentoPOC(dicContasDescs, dr))
            Next

            Return ListDTO
        End Function

#End Region


    End Class
End Namespace
