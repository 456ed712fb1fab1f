' Validates one school's economic year by checking cash-sheet (folha de cofre) totals and
' employer-contribution salary sheets against the accounting entries posted from them. It returns
' one DTOValidadorDadosGerais per mismatch found. Check_RegistoFolhaCofreComTotalErrado runs three
' checks in sequence, and all of them add to the same list. The first compares FCPRDF entry totals
' with each sheet's four movement amounts, with a second pass over SASE sheets when UsaSase is
' set. The second compares FCPAGFOLHASV "Patronal" debits with the values of the linked salary
' sheets flagged CGA or SS, and the third compares FOLHASVAUTPAG automatic payments with their
' salary sheets. Rows come from the Contabilidade, InovarAse and Pessoal connections and are
' matched in memory through DataTable.Select.
Imports System.Text.RegularExpressions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.UtilsSNCService
Imports InovarDal
Imports MilaLia.Core
Imports InovarProfissionalDAL
Imports i9ModelsPortal
Imports i9ModelsSNC
Imports TribunalContasModels
Imports i9ModelsPessoal
Imports i9ModelsGerencial
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoService


#Region "Methods"

#Region "Verificar folha de Caixa"

    ''' <summary>
    ''' Returns an empty list when no mismatch is found. IDEscola filters only the cash-sheet and
    ''' SASE movement queries, while the three entry queries are filtered by AnoEconomico alone.
    ''' </summary>
    Private Function Check_RegistoFolhaCofreComTotalErrado(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim l As List(Of DTOValidadorDadosGerais) = New List(Of DTOValidadorDadosGerais)
        Dim cServ As ContasService = New ContasService
        Dim M_Lanc As TabMLancPoc
        Dim SQL As String
        Dim DTotalMovFolhaCat As DataTable
        Dim DTotalMovFolhaSASE As DataTable
        Dim DTFC As DataTable
        Dim strMsg As String = ""

        ' M_Lanc supplies the year's entries table name and the column prefix that every entries
        ' query below puts before its column names.
        M_Lanc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' Total da FC
        SQL = "SELECT " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre, (SUM(" & M_Lanc._NomeTabelaPCampos & "ValorCredito) - SUM(" & M_Lanc._NomeTabelaPCampos & "ValorDebito)) AS Total "
        ' Sums credit minus debit per FK_FolhaCofre for FCPRDF entries on accounts whose first
        ' character is '1'. For example, credits of 300 and debits of 50 on one sheet give a Total
        ' of 250.
        SQL = SQL & "FROM " & M_Lanc._NomeTabela & " "
        SQL = SQL & "WHERE  (" & M_Lanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & M_Lanc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.FCPRDF.NomeReduzido & "') AND (LEFT(" & M_Lanc._NomeTabelaPCampos & "ContaPOC,1) = '1') AND (" & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre > 0) "
        SQL = SQL & "GROUP BY " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre "
        SQL = SQL & "ORDER BY " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre "

        DTotalMovFolhaCat = MilaLia.Core.SQL.Q( _
                SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' Total da FC quando em SASE
        SQL = "SELECT " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofreSASE AS FK_FolhaCofre, (SUM(" & M_Lanc._NomeTabelaPCampos & "ValorCredito ) - SUM(" & M_Lanc._NomeTabelaPCampos & "ValorDebito)) AS Total "
        ' Same aggregation keyed on FK_FolhaCofreSASE, aliased as FK_FolhaCofre so the SASE loop
        ' reads the key under the same column name as the normal loop.
        SQL = SQL & "FROM " & M_Lanc._NomeTabela & " "
        SQL = SQL & "WHERE  (" & M_Lanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & M_Lanc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.FCPRDF.NomeReduzido & "') AND (LEFT(" & M_Lanc._NomeTabelaPCampos & "ContaPOC,1) = '1')  AND (" & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofreSASE > 0) "
        SQL = SQL & "GROUP BY " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofreSASE "
        SQL = SQL & "ORDER BY " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofreSASE "

        DTotalMovFolhaSASE = MilaLia.Core.SQL.Q( _
                SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' Loads every cash sheet of the school and year with its four movement amounts, so the
        ' loop below can find each sheet in memory by PK_FolhaCofre instead of querying per sheet.
        SQL = "SELECT " & M_FolhaCofre.Columns.PK_FolhaCofre & ", " & M_FolhaCofre.Columns.Descricao & ", " & M_FolhaCofre.Columns.FK_FolhaCofreInicial & ", "
        SQL = SQL & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.Data & ", "
        SQL = SQL & M_FolhaCofre.Columns.EscolaDebito & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " & M_FolhaCofre.Columns.CaixaDebito & ", " & M_FolhaCofre.Columns.CaixaCredito & " "
        SQL = SQL & "FROM " & DALContab.Tables.M_FolhaCofre & " "
        SQL = SQL & "WHERE  (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) "
        SQL = SQL & "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento & " "

        ' AnoEconomico is passed as the first parameter and IDEscola in the extra array; the names
        ' must match the @ placeholders in the text.
        DTFC = MilaLia.Core.SQL.Q( _
                SubsonicProviderHelpers.Contabilidade, SQL, _
                MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
            New SqlClient.SqlParameter() {MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola)})

        ' Comparar FC com totais dos lançamentos POC que "dela vieram"

        ' Normal
        For Each _Row As DataRow In DTotalMovFolhaCat.Rows
            ' Get valores
            Dim curFC As Integer = _Row.Try("FK_FolhaCofre", 0)
            Dim curV As Double = _Row.Try(Of Double)("Total", 0)
            ' A total whose sheet is not among this school's sheets returns an empty array here
            ' and is skipped without an error row.
            Dim MovsFolha As DataRow() = DTFC.Select("PK_FolhaCofre = " & curFC & "")
            Dim TotalFC As Double = 0

            If (MovsFolha IsNot Nothing AndAlso MovsFolha.Count > 0) Then

                ' Somar todos os double ValorMovimento (debitos e creditos), da Table FolhasdeCofre
                TotalFC = MovsFolha(0).Try(Of Double)("EscolaDebito", 0) + MovsFolha(0).Try(Of Double)("EscolaCredito", 0) + MovsFolha(0).Try(Of Double)("CaixaDebito", 0) + MovsFolha(0).Try(Of Double)("CaixaCredito", 0)

                ' The entry total (credit minus debit) must equal the sum of all four sheet
                ' amounts regardless of side, with both passed through UtilService.Arredonda with
                ' 2. For example, EscolaDebito 200 plus CaixaCredito 50 gives 250 and matches a
                ' Total of 250, while a Total of 150 produces an error row.
                If Not (UtilService.Arredonda(curV, 2) = UtilService.Arredonda(TotalFC, 2)) Then
                    ' ERROR Nesta Folha
                    strMsg = "Doc. " & MovsFolha(0).Try(Of String)("NumeroDocumento", "0") & " - " & MovsFolha(0).Try(Of Date)("Data", New Date(1900, 1, 1)).ToShortDateString & " » " & TotalFC
                    ' The error row carries the sheet key, "Doc. number - date » sheet sum" and
                    ' the sheet description; a missing date shows as 1 Jan 1900.
                    l.Add(New DTOValidadorDadosGerais(curFC, strMsg, MovsFolha(0).Try(Of String)("Descricao", "")))
                End If
            End If
        Next

        ' SASE
        If (DTotalMovFolhaSASE.Rows.Count > 0 AndAlso UsaSase) Then
            ' SASE sheets come from the InovarAse connection, with principal sheets joined to
            ' their movements. The movement key, description and number are aliased so the loop
            ' reads the same names as the normal pass, and the year is matched through YEAR() of
            ' the principal sheet date.
            SQL = "SELECT " & DALSASE.FolhaCofrePrincipal.DataColumn.QualifiedName & ", " & DALSASE.FolhaCofreMovimento.Pk_FolhaCofreMovimentoColumn.QualifiedName & " AS PK_FolhaCofre, " & DALSASE.FolhaCofreMovimento.DescricaoMovimentoColumn.QualifiedName & " AS Descricao, " & DALSASE.FolhaCofreMovimento.NumDocColumn.QualifiedName & " AS NumeroDocumento, "
            SQL = SQL & DALSASE.FolhaCofreMovimento.ReceitasDespesasDebitoColumn.QualifiedName & ", " & DALSASE.FolhaCofreMovimento.ReceitasDespesasCreditoColumn.QualifiedName & ", " & DALSASE.FolhaCofreMovimento.MovimentoBancarioDebitoColumn.QualifiedName & ", "
            SQL = SQL & DALSASE.FolhaCofreMovimento.MovimentoBancarioCreditoColumn.QualifiedName & " "
            SQL = SQL & "FROM " & DALSASE.Tables.FolhaCofrePrincipal & " INNER JOIN "
            SQL = SQL & DALSASE.Tables.FolhaCofreMovimento & " ON " & DALSASE.FolhaCofrePrincipal.Pk_FolhaCofrePrincipalColumn.QualifiedName & " = " & DALSASE.FolhaCofreMovimento.Fk_FolhaCofrePrincipalColumn.QualifiedName & " "
            SQL = SQL & "WHERE (" & DALSASE.FolhaCofrePrincipal.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (YEAR(" & DALSASE.FolhaCofrePrincipal.DataColumn.QualifiedName & ") = @AnoEconomico) "
            SQL = SQL & "ORDER BY " & DALSASE.FolhaCofreMovimento.NumDocColumn.QualifiedName & " "

            ' Here IDEscola is the first parameter and AnoEconomico goes in the array, the reverse
            ' of the cash-sheet query; only the names bind them to the placeholders.
            Dim DS_FolhaCofreMovimento As DataTable = MilaLia.Core.SQL.Q( _
                SubsonicProviderHelpers.InovarAse, SQL, _
                MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), _
                New SqlClient.SqlParameter() {MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico)})

            For Each _Row As DataRow In DTotalMovFolhaSASE.Rows
                ' Get valores
                Dim curFC As Integer = _Row.Try("FK_FolhaCofre", 0)
                Dim curV As Double = _Row.Try(Of Double)("Total", 0)
                ' The SASE entry key is looked up against the movement key aliased PK_FolhaCofre,
                ' not against an M_FolhaCofre key.
                Dim MovsFolha As DataRow() = DS_FolhaCofreMovimento.Select("PK_FolhaCofre = " & curFC & "")
                Dim TotalFC As Double = 0

                If (MovsFolha IsNot Nothing AndAlso MovsFolha.Count > 0) Then

                    ' Somar todos os double ValorMovimento (debitos e creditos), da Table FolhasdeCofre
                    TotalFC = MovsFolha(0).Try(Of Double)("ReceitasDespesasDebito", 0) + MovsFolha(0).Try(Of Double)("ReceitasDespesasCredito", 0) + MovsFolha(0).Try(Of Double)("MovimentoBancarioDebito", 0) + MovsFolha(0).Try(Of Double)("MovimentoBancarioCredito", 0)

                    ' Same rounded comparison as the normal pass, but the sheet side sums the
                    ' receipts/expenses and bank movement debit and credit columns.
                    If Not (UtilService.Arredonda(curV, 2) = UtilService.Arredonda(TotalFC, 2)) Then
                        ' ERROR Nesta Folha
                        strMsg = "Doc. " & MovsFolha(0).Try(Of String)("NumeroDocumento", "0") & " - " & MovsFolha(0).Try(Of Date)("Data", New Date(1900, 1, 1)).ToShortDateString & " » " & TotalFC
                        ' The "(SASE) " prefix on the description tells these rows apart from the
                        ' normal pass in the shared list.
                        l.Add(New DTOValidadorDadosGerais(curFC, strMsg, "(SASE) " & MovsFolha(0).Try(Of String)("Descricao", "")))
                    End If
                End If
            Next

        End If

        ' Lançamentos POC de pagamento de folhas de vencimento (Entidade Patronal), relacionados com a FC
        SQL = "select " & M_Lanc._NomeTabelaPCampos & "DataLancamento, " & M_Lanc._NomeTabelaPCampos & "NumeroLancamento, " & M_Lanc._NomeTabelaPCampos & "ValorDebito, " & M_Lanc._NomeTabelaPCampos & "DescricaoLancamento, " & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre "
        SQL = SQL & "from " & M_Lanc._NomeTabela & " "
        ' Selects salary-payment entries (FCPAGFOLHASV) linked to a cash sheet whose description
        ' contains "Patronal" with a space on each side, excluding annulment entries themselves.
        SQL = SQL & "where (" & M_Lanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & M_Lanc._NomeTabelaPCampos & "DescricaoLancamento LIKE '% Patronal %') and (" & M_Lanc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCPAGFOLHASV') and (isnull(" & M_Lanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC,0)=0) and "
        ' The subquery also drops any entry that another FCPAGFOLHASV entry of the same year
        ' annuls, so only entries still in force are compared.
        SQL = SQL & "(" & M_Lanc._NomeTabelaPCampos & "FK_FolhaCofre > 0) AND (" & M_Lanc._NomeTabelaPCampos & "PK_LancamentoPOC not in (select M1.AnulacaoDePK_LancamentoPOC "
        SQL = SQL & "from " & M_Lanc._NomeTabela & " AS M1 where (M1.AnoEconomico = @AnoEconomico) and (M1.CodigoTipoLancamento = 'FCPAGFOLHASV') and (M1.AnulacaoDePK_LancamentoPOC >0))) "

        ' The entries are not grouped, so one cash sheet can have several rows here; the CGA and
        ' SS checks below pick among them by description.
        Dim DTotalMovFolha As DataTable = MilaLia.Core.SQL.Q( _
                SubsonicProviderHelpers.Contabilidade, SQL, _
                MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' Folhas de Cofre com lançamentos de pagamento de folhas de vencimento
        Dim tmpLst_FK_FolhaCofre As List(Of Integer) = DTotalMovFolha.Distinct("FK_FolhaCofre").ToList

        ' The whole salary-sheet check is skipped when no such entries exist, which also keeps
        ' BuildIN from receiving an empty list.
        If (tmpLst_FK_FolhaCofre.Count > 0) Then
            ' Todas as Folhas de Vencimento
            SQL = "select distinct " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", " & M_FolhaCofre.DataColumn.QualifiedName & ", " & M_FolhaCofre.EscolaCreditoColumn.QualifiedName & ", " & M_FolhaCofreFolhasVenc.FK_FolhaVencDescricaoColumn.QualifiedName & ", " & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " "
            SQL = SQL & "from " & DALContab.Tables.M_FolhaCofreFolhasVenc & " INNER JOIN "
            SQL = SQL & DALContab.Tables.M_FolhaCofre & " ON " & M_FolhaCofreFolhasVenc.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            SQL = SQL & "where (" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " IN " & UtilService.BuildIN(tmpLst_FK_FolhaCofre, "") & ") "

            Dim DTFolhasVenc As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
            ' Four working columns are added here and filled from Pessoal data in the loop below,
            ' so that later Select filters can combine them with the cash-sheet key.
            DTFolhasVenc.Columns.Add("CGA", GetType(Boolean))
            DTFolhasVenc.Columns.Add("SS", GetType(Boolean))
            DTFolhasVenc.Columns.Add("ValorFolha", GetType(Double))
            DTFolhasVenc.Columns.Add("NumFolha", GetType(Integer))
            DTFolhasVenc.AcceptChanges()

            ' Obter informação das folhas de vencimento relacionadas com os lançamentos, para confirmar
            ' se é para uma entidade patronal
            Dim tmpLst_FK_FolhaVencDescricao As List(Of Integer) = DTFolhasVenc.Distinct("FK_FolhaVencDescricao").ToList

            SQL = "SELECT " & DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimentosDescricao.ValorFolhaColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalCGAColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalSSColumn.QualifiedName & " "
            SQL = SQL & "FROM " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " "
            ' Keeps only salary sheets flagged for the ADSE, CGA or SS employer entity. Link rows
            ' whose sheet is not returned keep DBNull in the added columns and drop out of the
            ' later "<> 0" filters.
            SQL = SQL & "WHERE (" & DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " IN " & UtilService.BuildIN(tmpLst_FK_FolhaVencDescricao, "") & ") and ((" & DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalADSEColumn.QualifiedName & "<>0) or (" & DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalCGAColumn.QualifiedName & "<>0) or (" & DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalSSColumn.QualifiedName & "<>0)) "

            Dim DT As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.EmptyParam)

            Dim tmpLst_PK_FolhasVencimentosDescricao As List(Of Integer) = DT.Distinct("Pk_FolhasVencimentosDescricao").ToList
            ' The -999 placeholder keeps the IN list of the HAVING clause non-empty when no salary
            ' sheet qualifies, so the query text stays valid.
            If (tmpLst_PK_FolhasVencimentosDescricao.Count = 0) Then
                tmpLst_PK_FolhasVencimentosDescricao.Add(-999)
            End If

            ' Lists the distinct (salary sheet, TipoAbono) pairs from the sheets' rubrics, used as
            ' a fallback when a sheet's CGA and SS flags are both off.
            SQL = "SELECT " & DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName & ", " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & " "
            SQL = SQL & "FROM  " & DALPESSOAL.Tables.FolhasVencimentosDescricaoRubrica & " INNER JOIN "
            SQL = SQL & DALPESSOAL.Tables.TabelaRubrica & " ON " & DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn.QualifiedName & " = " & DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
            SQL = SQL & "GROUP BY " & DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName & ", " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & " "
            SQL = SQL & "HAVING (" & DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName & " IN " & UtilService.BuildIN(tmpLst_PK_FolhasVencimentosDescricao, "") & ")"

            Dim DTDevedor As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.EmptyParam)

            ' Fills CGA, SS, NumFolha and ValorFolha on each link row from the matching Pessoal
            ' sheet; if several sheet rows match, the last one's values remain.
            For Each _Row As DataRow In DTFolhasVenc.Rows
                Dim IDFV As Integer = _Row.Try(Of Integer)("FK_FolhaVencDescricao", 0)
                Dim fvD_Rows() As DataRow = DT.Select("Pk_FolhasVencimentosDescricao = " & IDFV & "")

                Dim BindCGA As Boolean = False
                Dim BindSS As Boolean = False

                For Each fvRow As DataRow In fvD_Rows
                    BindCGA = fvRow.Try(Of Boolean)("EntidadePatronalCGA", False)
                    BindSS = fvRow.Try(Of Boolean)("EntidadePatronalSS", False)

                    ' 2025-05-14:
                    ' -> RELATÓRIOS - SISTEMA DE COMUNICAÇÃO OBRIGATÓRIA (SCO)
                    ' Para o documento MapaModelo do Sistema de Comunicação Obrigatória é necessário selecionar os tipos de Abono 14/15(Entidade Patronal CGA/SS)
                    ' Tem a folha de vencimentos, mas não tem esta informação na mesma, antes ia buscar a linha à FolhasdeVencimento
                    If (BindCGA = False And BindSS = False) Then
                        ' Verificar pela rubrica
                        BindCGA = DTDevedor.Select("Fk_FolhaVencimentosDescricao = " & IDFV & " AND TipoAbono = 14").Length > 0
                        BindSS = DTDevedor.Select("Fk_FolhaVencimentosDescricao = " & IDFV & " AND TipoAbono = 15").Length > 0
                    End If

                    ' For example, a sheet with both flags False but rubrics of types 14 and 15
                    ' ends with CGA and SS both True. A sheet with only CGA True never consults
                    ' rubrics, so its SS stays False.
                    _Row.Item("CGA") = BindCGA
                    _Row.Item("SS") = BindSS

                    _Row.Item("NumFolha") = fvRow.Try(Of Integer)("NumeroFolha", 0)
                    _Row.Item("ValorFolha") = fvRow.Try(Of Double)("ValorFolha", 0)
                Next
            Next
            ' Commits the filled values as the table's current row state before the Select filters
            ' below read them.
            DTFolhasVenc.AcceptChanges()

            Dim SomaTotalLinhas As Double
            Dim SomaFolhas As Double
            Dim NumFolha As Integer

            ' Each cash sheet is checked twice, first for CGA and then for SS. Each check compares
            ' the summed ValorFolha of flagged salary sheets linked through FK_FolhaCofreInicial
            ' with the debits of the entries whose description contains a fixed label.
            For Each curFC As Integer In tmpLst_FK_FolhaCofre

                SomaTotalLinhas = 0
                SomaFolhas = 0
                NumFolha = 0

                ' strMsg first serves as the description label searched for below, and is
                ' overwritten with the error text only when a mismatch is reported.
                strMsg = "CGA - Entidade Patronal"

                ' The array is never empty, because curFC came from DTotalMovFolha itself; its
                ' first row's number and date label any error.
                Dim Rs_CD() As DataRow = DTotalMovFolha.Select("FK_FolhaCofre = " & curFC & "")

                ' Obter o número do lançamento e o número total CDE (débitos) 
                Dim curNumLanc As Integer = Rs_CD(0).Try(Of Integer)("NumeroLancamento", 0)
                Dim curDataLanc As String = Rs_CD(0).Try(Of Date)("DataLancamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded

                ' Obter valor da folha
                Dim Rs_FV() As DataRow = DTFolhasVenc.Select("CGA <> 0 AND FK_FolhaCofreInicial = " & curFC & "")
                ' SomaFolhas adds up every CGA-flagged sheet of this cash sheet, while NumFolha
                ' keeps only the last sheet number seen.
                For Each _Row As DataRow In Rs_FV
                    SomaFolhas += _Row.Try(Of Double)("ValorFolha", 0)
                    NumFolha = _Row.Try(Of Integer)("NumFolha", 0)
                Next

                ' Only debit lines whose description contains the label count. For example, a 300
                ' line "CGA - Entidade Patronal" and a 120 SS line give 300.
                For Each _Row As DataRow In Rs_CD
                    If (_Row.Try(Of String)("DescricaoLancamento", "").Contains(strMsg)) Then
                        SomaTotalLinhas += _Row.Try(Of Double)("ValorDebito", 0)
                    End If
                Next

                If Not (UtilService.Arredonda(SomaFolhas, 2) = UtilService.Arredonda(SomaTotalLinhas, 2)) Then
                    ' An error is reported only when a flagged sheet with a non-zero number was
                    ' found. Debits of 300 with no CGA sheet (SomaFolhas 0, NumFolha 0) therefore
                    ' add no row.
                    If (NumFolha <> 0) Then
                        ' ERROR Nesta Folha
                        strMsg = "Lanc. " & curNumLanc & " - " & curDataLanc & " » " & SomaTotalLinhas
                        ' The error row shows the entry number, date and debit total, followed by
                        ' the salary sheet number and the sheet sum.
                        l.Add(New DTOValidadorDadosGerais(curFC, strMsg, "(Folha Venc.) Folha Nº " & NumFolha & " » " & SomaFolhas & ""))
                    End If
                End If

                ' The SS pass reuses Rs_CD but resets the accumulators, and the new label makes
                ' the Contains filter pick only the SS lines.
                strMsg = "Segurança Social - Ent. Patronal"

                ' Obter valor da folha
                SomaTotalLinhas = 0
                SomaFolhas = 0
                NumFolha = 0

                Rs_FV = DTFolhasVenc.Select("SS <> 0 AND FK_FolhaCofreInicial = " & curFC & "")
                For Each _Row As DataRow In Rs_FV
                    SomaFolhas += _Row.Try(Of Double)("ValorFolha", 0)
                    NumFolha = _Row.Try(Of Integer)("NumFolha", 0)
                Next

                ' Obter o número total CDE (débitos) 
                For Each _Row As DataRow In Rs_CD
                    If (_Row.Try(Of String)("DescricaoLancamento", "").Contains(strMsg)) Then
                        SomaTotalLinhas += _Row.Try(Of Double)("ValorDebito", 0)
                    End If
                Next

                If Not (UtilService.Arredonda(SomaFolhas, 2) = UtilService.Arredonda(SomaTotalLinhas, 2)) Then
                    If (NumFolha <> 0) Then
                        ' ERROR Nesta Folha
                        strMsg = "Lanc. " & curNumLanc & " - " & curDataLanc & " » " & SomaTotalLinhas
                        l.Add(New DTOValidadorDadosGerais(curFC, strMsg, "(Folha Venc.) Folha Nº " & NumFolha & " » " & SomaFolhas & ""))
                    End If
                End If
            Next
        End If

        ' Pagamentos automáticos de folhas de vencimento (Entidade Patronal)
        SQL = "SELECT " & M_Lanc._NomeTabelaPCampos & "NumeroLancamento, " & M_Lanc._NomeTabelaPCampos & "DataLancamento, SUM(" & M_Lanc._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, " & M_Lanc._NomeTabelaPCampos & "FK_FolhaVencimentos "
        SQL = SQL & "FROM " & M_Lanc._NomeTabela & " "
        ' Third check: automatic salary payments on accounts whose first four digits, ignoring
        ' dots, are 2452 or 2453. For example, '2.4.5.2.1' becomes '24521' and then '2452'.
        SQL = SQL & "WHERE (" & M_Lanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (LEFT(REPLACE(" & M_Lanc._NomeTabelaPCampos & "ContaPOC, '.', ''), 4) IN ('2452', '2453')) AND "
        SQL = SQL & "(" & M_Lanc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASVAUTPAG') AND (" & M_Lanc._NomeTabelaPCampos & "DescricaoLancamento LIKE '%Entidade Patronal%') AND (" & M_Lanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        ' Debits are summed per entry number, date and salary sheet, so each row compares one
        ' posting with one sheet.
        SQL = SQL & "GROUP BY " & M_Lanc._NomeTabelaPCampos & "NumeroLancamento, " & M_Lanc._NomeTabelaPCampos & "DataLancamento, " & M_Lanc._NomeTabelaPCampos & "FK_FolhaVencimentos "

        Dim _All As DataTable = MilaLia.Core.SQL.Q( _
            SubsonicProviderHelpers.Contabilidade, SQL, _
            MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' Rever lançamentos realmente anulados (Casos, por exemplo em que, na 1ª vez que se inseriu o lançamento, existe incongruência com as datas,e 
        ' depois, os lançamentos são inseridos novamente, ficando DUPLOS!!!)
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(_All, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FOLHASVAUTPAG", "")

        ' Ends the method once the annulled entries removed by the call above leave no rows, which
        ' also keeps BuildIN from receiving an empty list.
        If (_All.Rows.Count = 0) Then
            Return l
        End If

        Dim l_FK_FolhaVenc As List(Of Integer) = _All.Distinct("FK_FolhaVencimentos").ToList

        SQL = "SELECT PK_FolhasVencimentosDescricao, ValorFolha "
        SQL = SQL & "FROM FolhasVencimentosDescricao "
        ' Only salary sheets whose description contains "Entidade" are returned; entries pointing
        ' to other sheets find no match below and are skipped.
        SQL = SQL & "WHERE (Descricao LIKE '%Entidade%') AND (PK_FolhasVencimentosDescricao IN " & UtilService.BuildIN(l_FK_FolhaVenc, "") & ") "

        Dim _folhas As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.EmptyParam)

        For Each _lan As DataRow In _All.Rows
            Dim _ValorDebito As Double = _lan.Try(Of Double)("ValorDebito", 0)
            Dim _ValorFolha As Double

            Dim _NumFolhaVencimento As Integer = _lan.Try(Of Integer)("FK_FolhaVencimentos", 0)

            Dim _folha() As DataRow = _folhas.Select("PK_FolhasVencimentosDescricao = " & _NumFolhaVencimento & "")

            If (_folha IsNot Nothing AndAlso _folha.Count > 0) Then

                _ValorFolha = _folha(0).Try(Of Double)("ValorFolha", 0)

                ' For example, a grouped debit of 980 against a ValorFolha of 1000 adds a row
                ' showing "» 980" for the entry and "» 1000" for the sheet.
                If Not (UtilService.Arredonda(_ValorDebito, 2) = UtilService.Arredonda(_ValorFolha, 2)) Then
                    ' Folha
                    Dim _f As New DALPESSOAL.FolhasVencimentosDescricao(_NumFolhaVencimento)

                    ' ERROR Nesta Folha
                    Dim _msg As String = "Lanc. " & _lan.Try("NumeroLancamento") & " - " & _lan.Try(Of Date)("DataLancamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded() & " » " & UtilService.Arredonda(_ValorDebito, 2)
                    ' The sheet record is loaded only to report its number, and the row uses key 0
                    ' because this check involves no cash sheet.
                    l.Add(New DTOValidadorDadosGerais(0, _msg, "(Folha Venc.) Folha Nº " & _f.NumeroFolha & " » " & UtilService.Arredonda(_ValorFolha, 2) & ""))
                End If
            End If
        Next

        ' The list holds the rows from all three checks, in the order they ran.
        Return l
    End Function

#End Region

#End Region

End Class
End Namespace
