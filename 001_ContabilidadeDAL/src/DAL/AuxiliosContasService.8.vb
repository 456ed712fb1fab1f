' Restores missing supplier names on ASE "RDF" postings of account 22112 for one school and
' economic year from 2020 on. It reads the affected postings from that year's posting table and
' fetches their SASE charges in one batch. It also indexes, by account code, the 22112 accounts
' and trial-balance values that still have no description. Each posting then rewrites its own
' description as "RDF Nº number - supplier" and copies the supplier name onto the matching account
' and trial-balance row. All three lookups are built before the loop, which only reads them.
Imports MilaLia.Core.FuncoesSql
Imports SubSonic
Imports InovarServices
Imports ContabilidadeDAL.DAL.UtilsSociedadeService
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices.RegimeBensService
Imports ContabilidadeDAL.DAL.AuxiliosContasService
Imports ContabilidadeDAL.TfUtils
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Partial Public Class AuxiliosContasService

#Region "Correção de Contas"
        ''' <summary>
        ''' Preenche o campo de descrição das contas 22112.xxx a null no ano economico indicado
        ''' ASE
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="TemASE"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <remarks></remarks>
        Public Sub CorrigeContas22112_SemDescricaoV2(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal TemASE As Boolean, ByVal UtilizadorLOG As String)
            ' Years before 2020 and schools without ASE are left untouched.
            If AnoEconomico < 2020 Then Return
            If Not TemASE Then Return

            ' Postings live in a per-year table, so if that year's table does not exist there is
            ' nothing to correct.
            Dim tabelaLancamentos As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            If Not UtilService.VerificaExisteTabela(tabelaLancamentos._NomeTabela) Then Return

            ' Only descriptions that end right after "RDF Nº ... - " match, meaning the supplier
            ' part is empty. The account code must have exactly nine characters between "22112."
            ' and a literal "#".
            Dim strSQL As String = "SELECT PK_LancamentoPOC,FK_EncargoSASE,DescricaoLancamento,ContaPOC FROM " & tabelaLancamentos._NomeTabela & " WHERE AnoEconomico={0} AND FK_Escola={1} AND contapoc like '22112._________#%' AND CodigoTipoLancamento = 'RDF' AND FK_EncargoSASE>0 AND DescricaoLancamento like 'RDF Nº % - '"
            ' Only the year and the school, both integers, are formatted into {0} and {1}.
            strSQL = strSQL.FormatWith(New Object() {AnoEconomico, IdEscola})
            Dim tblLancamentos As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            If tblLancamentos.Rows.Count = 0 Then Return

            ' Keeps one entry per distinct charge, so each charge is requested from the SASE
            ' service only once.
            Dim lstPkEncargos As List(Of Integer) = DirectCast(tblLancamentos.Distinct("FK_EncargoSASE"), IEnumerable(Of Integer)).ToList
            Dim srvEncargos As New InovarServices.SASE.EncargosService()
            Dim lstEncargos As List(Of InovarServices.DALDTOsSASE.DTOEncargo) = srvEncargos.GetEncargo(IdEscola, lstPkEncargos)
            ' ToDictionary throws if the service returns the same PK_Encargo twice. Charges the
            ' service does not return are skipped later in the loop.
            Dim dicEncargos As Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTOEncargo) = lstEncargos.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)

            ''''''''''''''''''OBTER CONTAS PARA ATUALIZAR'''''
            strSQL = DB.Select(D_ContasPOC.Columns.CodigoConta, D_ContasPOC.Columns.PK_ContaPOC).From(D_ContasPOC.Schema).BuildSqlStatement()
            ' Only null or empty descriptions are indexed, so accounts that already have a name
            ' are never overwritten.
            strSQL = strSQL & "WHERE " & D_ContasPOC.Columns.AnoCivil & "=@AnoEconomico AND ISNULL(" & D_ContasPOC.Columns.Descricao & ",'')='' AND " & D_ContasPOC.Columns.FK_Escola & "=@IdEscola AND " & D_ContasPOC.Columns.CodigoConta & " LIKE '22112%'"
            Dim tblContas As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))
            Dim dicContas As New Dictionary(Of String, Integer)
            For Each rowConta As DataRow In tblContas.Rows
                Dim codigoConta As String = rowConta.Try(Of String)(D_ContasPOC.Columns.CodigoConta, "")
                Dim pkConta As Integer = rowConta.Try(D_ContasPOC.Columns.PK_ContaPOC, 0)
                ' Keyed by account code; if a code appears twice, the last PK read wins.
                dicContas(codigoConta) = pkConta
            Next

            Dim srvAnoEconomico As New AnoEconomicoConfService()
            ' Trial-balance rows are filtered by this economic-year key instead of by school and
            ' year columns.
            Dim pkAnoEconomico As Integer = srvAnoEconomico.GetPKAnoEconomico(IdEscola, AnoEconomico)
            strSQL = DB.Select(M_BalancetePOCValores.ContaPOCColumn.QualifiedName, M_BalancetePOCValores.PK_BalancetePOCValorColumn.QualifiedName).From(M_BalancetePOCValores.Schema).InnerJoin(M_BalancetePOC.PK_BalancetePOCColumn, M_BalancetePOCValores.FK_BalancetePOCColumn).BuildSqlStatement()
            strSQL = strSQL & "WHERE " & M_BalancetePOCValores.ContaPOCColumn.QualifiedName & " LIKE '22112%' AND ISNULL(" & M_BalancetePOCValores.DescricaoColumn.QualifiedName & ",'')='' AND " & M_BalancetePOC.FK_AnoEconomicoColumn.QualifiedName & "=@FkAnoEconomico "
            Dim tblBalancete As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("FkAnoEconomico", pkAnoEconomico))
            Dim dicBalancete As New Dictionary(Of String, Integer)
            For Each rowBalancete As DataRow In tblBalancete.Rows
                Dim contaPOCBalancete As String = rowBalancete.Try(Of String)(M_BalancetePOCValores.Columns.ContaPOC, "")
                Dim pkBalanceteValor As Integer = rowBalancete.Try(M_BalancetePOCValores.Columns.PK_BalancetePOCValor, 0)
                dicBalancete(contaPOCBalancete) = pkBalanceteValor
            Next

            For Each rowLancamento As DataRow In tblLancamentos.Rows
                Dim pkEncargo As Integer = rowLancamento.Try("FK_EncargoSASE", 0)
                ' Postings without a charge, or whose charge the service did not return, keep
                ' their current description.
                If pkEncargo = 0 Then Continue For
                If Not dicEncargos.ContainsKey(pkEncargo) Then Continue For

                Dim encargo As InovarServices.DALDTOsSASE.DTOEncargo = dicEncargos(pkEncargo)
                ' For example, RDF number 15 with supplier name S gives "RDF Nº 15 - S".
                Dim descricao As String = "RDF Nº {0} - {1}".FormatWith(New Object() {encargo.Numero_RDF, encargo.Nome_Fornecedor})

                'Atualizar Lancamentos
                Dim strUpdate As String = "UPDATE " & tabelaLancamentos._NomeTabela & " SET DescricaoLancamento=@Descricao, ModifiedOn=GETDATE(), ModifiedBy=@UtilizadorLOG WHERE FK_EncargoSASE = @PkEncargo AND DescricaoLancamento like 'RDF Nº % - ' AND FK_EncargoSASE>0"
                ' Rewrites every still-blank posting of this charge in one statement, filtered by
                ' charge only and not by school or year. Once a non-empty supplier name has been
                ' written, later rows of the same charge match nothing, because their description
                ' no longer ends in " - ".
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.Parameter(Of String)("Descricao", descricao), SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG), SQL.Parameter(Of Integer)("PkEncargo", pkEncargo))

                'Atualizar Contas
                Dim contaPOC As String = rowLancamento.Try(Of String)("ContaPOC", "")
                Dim partesConta As String() = contaPOC.Split("#"c)
                ' For example, ContaPOC "22112.000000123#4" becomes "22112000000123". This dotless
                ' form is the key looked up in both indexes.
                Dim codigo As String = partesConta(0).Replace(".", "")
                If dicContas.ContainsKey(codigo) Then
                    Dim pkConta As Integer = dicContas(codigo)
                    Dim conta As New D_ContasPOC(pkConta)
                    ' IsNew means no record with that key was loaded, so nothing is saved.
                    If Not conta.IsNew Then
                        conta.Descricao = encargo.Nome_Fornecedor
                        conta.Save(UtilizadorLOG)
                    End If
                End If
                ' The same code is matched separately against the trial-balance values, so either
                ' record may be updated without the other.
                If dicBalancete.ContainsKey(codigo) Then
                    Dim pkBalanceteValor As Integer = dicBalancete(codigo)
                    Dim balanceteValor As New M_BalancetePOCValores(pkBalanceteValor)
                    If Not balanceteValor.IsNew Then
                        balanceteValor.Descricao = encargo.Nome_Fornecedor
                        balanceteValor.Save(UtilizadorLOG)
                    End If
                End If
            Next

        End Sub
#End Region

    End Class
End Namespace
