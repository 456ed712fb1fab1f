' Reads accounting POC entries for the ContasService partial class and forwards its save,
' single-entry read and delete calls unchanged to SaveInGetFromTableLancPocService. The
' salary-sheet reads first look up the table for the given year. They check whether any entry
' still points at the requested sheet key or keys. If none do, they ask VencimentosService for
' deleted sheets and switch to the keys that the surviving entries carry. Each matching row
' becomes a DTO through BuildDTOLancamentoPOC, using a map of account code to account description
' built from GetContas.
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.MoreLinq
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.[Shared]
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class ContasService
#Region "Lancamentos POC"

#Region "Get"

    ''' <summary>
    ''' Works on a DataTable already in memory and runs no query. ContaPoc is parsed as text split
    ''' on "#" and then on "_". For example, "X#F1_A2_Y_T3" keeps the row only when FF = "F1",
    ''' Atividade = "A2" and TipoFolio = "T3"; the third part ("Y") is never compared.
    ''' </summary>
    Public Function GetLancamentoContaPOC_FolhaCofre_ParaOrcamentosGuiasRAP(DSMovPOC As DataTable, DcContas As Dictionary(Of String, String), FF As String, Atividade As String, TipoFolio As String) As List(Of DTOLancamentoContaPOC)

        Dim RetList As New List(Of DTOLancamentoContaPOC)

        ' The type code is concatenated into the DataTable.Select filter text, so only rows of
        ' that single origin type are visited.
        For Each r As DataRow In DSMovPOC.Select("CodigoTipoLancamento = '" & OrigemLancamento.FCGUIASREPSALDO.NomeReduzido & "'")

            Dim _CodigoTipoLancamento As String = r.Try("CodigoTipoLancamento", "")
            Dim _CodigoRubrica As String = r.Try("ContaPoc", "")

            ' Repeats the Select filter on the value read through Try, which falls back to "" when
            ' the column is missing.
            If _CodigoTipoLancamento = OrigemLancamento.FCGUIASREPSALDO.NomeReduzido Then

                Dim linha_split1() As String = _CodigoRubrica.Split("#"c)

                ' Rows whose ContaPoc has no "#" are skipped silently rather than raising an
                ' error.
                If linha_split1.Length < 2 Then Continue For

                Dim linha_split2() As String = linha_split1(1).Split("_"c)

                ' Fewer than four "_" parts after the "#" also skips the row, because index 3 is
                ' read below.
                If linha_split2.Length < 4 Then Continue For

                Dim rubrica As String = linha_split2(0)

                If FF <> rubrica Then Continue For

                Dim Classificador = linha_split2(1)

                If Atividade <> Classificador Then Continue For

                Dim RubricaTipoFolio As String = linha_split2(3)

                If TipoFolio <> RubricaTipoFolio Then Continue For

                Dim oDtoLancamento As DTOLancamentoContaPOC = BuildDTOLancamentoPOC(DcContas, r)

                RetList.Add(oDtoLancamento)
            End If

        Next

        Return RetList
    End Function

    ''' <summary>
    ''' A key of 0 returns an empty list before any query runs. The result holds every entry of the
    ''' three salary-sheet origin types for one sheet key, falling back to a deleted sheet's key
    ''' when the given one has no entries.
    ''' </summary>
    Public Function GetLancamentoContaPOC_FolhasVenc(FKFolhaVenc As Integer, FKEscola As Integer, Ano As Integer, Mes As Integer, FF As String) As List(Of DTOLancamentoContaPOC)

        Dim RetList As New List(Of DTOLancamentoContaPOC)
        Dim DS As New DataSet

        Dim bllFVenc As New VencimentosService

        If FKFolhaVenc = 0 Then Return RetList

        ' The POC entry table name depends on the year, so every query below is built from tmPoc.
        Dim tmPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        Dim LTipoOrigLanc As List(Of String) = {OrigemLancamento.FOLHASV.NomeReduzido, OrigemLancamento.FOLHASVCAB.NomeReduzido, OrigemLancamento.FOLHASVCOMP.NomeReduzido}.ToList

        ' This first query fetches only the primary key column; it is used just to test whether
        ' any entry exists for the key.
        DS = DALContab.DB.Select(tmPoc._NomeTabelaPCampos & "PK_LancamentoPOC").From(tmPoc._NomeTabela) _
                        .Where(tmPoc._NomeTabelaPCampos & "[FK_FolhaVencimentos]").IsEqualTo(FKFolhaVenc) _
                        .And(tmPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(LTipoOrigLanc).ExecuteDataSet()

        If DS.Tables(0).Rows.Count = 0 Then
            ' Deleted sheets are matched by school, year, month and FF, not by the original key.
            Dim lPKFVApg As List(Of Integer) = bllFVenc.GetFolhaVencimentosApagada(FKEscola, Ano, Mes, FF)

            If lPKFVApg.Count > 0 Then
                'Caso nao existam lancamentos com o PK da Folha de vencimentos
                'Realiza a pesquisa pela PK da folha de vencimentos eliminada
                Dim DSlc As DataSet = DALContab.DB.Select(tmPoc._NomeTabelaPCampos & "FK_FolhaVencimentos").From(tmPoc._NomeTabela) _
                            .Where(tmPoc._NomeTabelaPCampos & "[FK_FolhaVencimentos]").In(lPKFVApg) _
                            .And(tmPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(LTipoOrigLanc) _
                            .And(tmPoc._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull().ExecuteDataSet()

                ' Only the first matching row's key is taken. Entries with
                ' AnulacaoDePK_LancamentoPOC set were excluded above, so annulment entries cannot
                ' supply it. If nothing matched, the original key is kept and used below.
                If DSlc.Tables(0).Rows.Count <> 0 Then

                    FKFolhaVenc = DSlc.Tables(0).Rows(0).Try("FK_FolhaVencimentos", 0)

                End If

                ' Reached only when the row's FK_FolhaVencimentos read back as 0 through Try's
                ' default.
                If FKFolhaVenc = 0 Then Return RetList

            End If
        End If

        ' Loads full rows in ascending PK_LancamentoPOC order, so the returned list keeps that
        ' order.
        DS = DALContab.DB.Select(tmPoc._NomeTabela & ".* ").From(tmPoc._NomeTabela) _
                        .Where(tmPoc._NomeTabelaPCampos & "[FK_FolhaVencimentos]").IsEqualTo(FKFolhaVenc) _
                        .And(tmPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(LTipoOrigLanc) _
                        .OrderAsc(tmPoc._NomeTabelaPCampos & "[PK_LancamentoPOC]").ExecuteDataSet()

        ' BuildDTOLancamentoPOC takes a code-to-description map, so only _DescricaoConta is kept
        ' from each DTOContas.
        Dim DcContas As Dictionary(Of String, DTOContas) = GetContas(FKEscola, False, Ano)
        Dim DcContas2 As Dictionary(Of String, String) = DcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each r As DataRow In DS.Tables(0).Rows

            Dim oDtoLancamento As DTOLancamentoContaPOC = BuildDTOLancamentoPOC(DcContas2, r)

            RetList.Add(oDtoLancamento)

        Next

        Return RetList
    End Function


    ''' <summary>
    ''' List version of GetLancamentoContaPOC_FolhasVenc. An empty list returns at once. The
    ''' fallback gathers every non-annulment key of the deleted sheets instead of only the first.
    ''' </summary>
    Public Function GetLancamentoContaPOC_ListaFolhasVenc(LstFKFolhaVenc As List(Of Integer), FKEscola As Integer, Ano As Integer, Mes As Integer, FF As String) As List(Of DTOLancamentoContaPOC)
        Dim RetList As New List(Of DTOLancamentoContaPOC)
        Dim DS As New DataSet

        Dim bllFVenc As New VencimentosService

        If LstFKFolhaVenc.Count = 0 Then Return RetList

        Dim tmPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        Dim LTipoOrigLanc As List(Of String) = {OrigemLancamento.FOLHASV.NomeReduzido, OrigemLancamento.FOLHASVCAB.NomeReduzido, OrigemLancamento.FOLHASVCOMP.NomeReduzido}.ToList

        'Verifica se existem lancamentos contabilisticos com o PK da Folha de Vencimentos
        'Caso nao existam, isto pode ser devido a uma folha ter sido apagada. 

        'VERIFICACAO DE FOLHA APAGADA, do primeiro para o ultimo nivel
        DS = DALContab.DB.Select(tmPoc._NomeTabelaPCampos & "PK_LancamentoPOC").From(tmPoc._NomeTabela) _
                        .Where(tmPoc._NomeTabelaPCampos & "[FK_FolhaVencimentos]").In(LstFKFolhaVenc) _
                        .And(tmPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(LTipoOrigLanc).ExecuteDataSet()

        If DS.Tables(0).Rows.Count = 0 Then

            'Folha eliminada no primeiro nivel. Verificação 'a cota'
            Dim lPKFVApgCota1 As List(Of Integer) = bllFVenc.GetFolhaVencimentosApagada(FKEscola, Ano, Mes, FF)

            If lPKFVApgCota1.Count > 0 Then

                'Realiza a pesquisa pelo PK da folha de vencimentos eliminada, para encontrar TODOS os seus derivados
                Dim DSlc As DataSet = DALContab.DB.Select(tmPoc._NomeTabelaPCampos & "FK_FolhaVencimentos").From(tmPoc._NomeTabela) _
                            .Where(tmPoc._NomeTabelaPCampos & "[FK_FolhaVencimentos]").In(lPKFVApgCota1) _
                            .And(tmPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(LTipoOrigLanc) _
                            .And(tmPoc._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull().ExecuteDataSet()
                ' The caller's own List object is cleared and refilled here, so the caller sees
                ' the replacement keys after the call.
                LstFKFolhaVenc.Clear()
                For Each r As DataRow In DSlc.Tables(0).Rows
                    Dim _FkFVenc As Integer = r.Try("FK_FolhaVencimentos", 0)
                    ' Keys read as 0, including missing values through Try's default, are not
                    ' added.
                    If _FkFVenc > 0 Then LstFKFolhaVenc.Add(_FkFVenc)
                Next

                ' An empty list at this point means none of the deleted sheets had usable entries,
                ' so nothing is returned.
                If LstFKFolhaVenc.Count = 0 Then Return RetList

            End If
        End If

        ' Several entries can carry the same sheet key, so duplicates are removed before the IN
        ' list is built.
        LstFKFolhaVenc = LstFKFolhaVenc.Distinct.ToList

        ' Only the SELECT text comes from the query builder. The WHERE and ORDER BY are appended
        ' as plain SQL, with the IN lists formatted by UtilService.BuildIN, and the whole
        ' statement is run through SQL.Q on the Contabilidade provider.
        Dim [Select] As String = DALContab.DB.Select(tmPoc._NomeTabela & ".* ").From(tmPoc._NomeTabela).BuildSqlStatement
        Dim Where As String = "WHERE " & tmPoc._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(LstFKFolhaVenc) & "" &
                            " AND " & tmPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LTipoOrigLanc) & "" &
                            " ORDER BY " & tmPoc._NomeTabelaPCampos & "PK_LancamentoPOC ASC"

        Dim DTLancs As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, [Select] + Where)

        Dim DcContas As Dictionary(Of String, DTOContas) = GetContas(FKEscola, False, Ano)
        Dim DcContas2 As Dictionary(Of String, String) = DcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each r As DataRow In DTLancs.Rows

            Dim oDtoLancamento As DTOLancamentoContaPOC = BuildDTOLancamentoPOC(DcContas2, r)

            RetList.Add(oDtoLancamento)

        Next

        Return RetList
    End Function

    Public Function GetLancamentoContaPOC(Ano As Integer, PkLancamento As Integer) As DTOLancamentoContaPOC
        ' Single-entry read by year and primary key, delegated unchanged.
        Return SaveInGetFromTableLancPocService.GetLancamentoContaPOC(Ano, PkLancamento)
    End Function

#End Region

#Region "save"
    ''' <summary>
    ''' Forwards every foreign key, the entry list and the extra entries in the same order to the
    ''' service. Each key has its own position, so a swapped argument would not be caught by the
    ''' compiler.
    ''' </summary>
    Public Sub SaveLancamentoContasPOC(FKEncargo As Integer, FKFolhaCofre As Integer, fkReqMaterial As Integer, FKReqPessoal As Integer, FKGuiaMaterial As Integer, FKGuiaPessoal As Integer, FKFolhaVencimento As Integer, FKEscola As Integer, AnoEconomico As Integer, Ldto As List(Of DTOLancamentoContaPOC), DescricaoLancamentoSeVazio As String, UtilizadorLOG As String, FKOrcamentoReceitaValor As Integer, FKOrcamentoDespesaValor As Integer, FKRelNecessidades As Integer, FKAmortizacoes As Integer, FKRelacaoNecessidadesSASE As Integer, FKEncargoSASE As Integer, FKReceitaNaoCobrada As Integer, FKFolhaCofreSASE As Integer, FkBalancoValorSASE As Integer, FkSaldosIniciais As Integer, FkBalancoExistencias As Integer, FkAquisicaoBens As Integer, FkAbateBens As Integer, AnoEncerrAnalitica As Integer, LLancPocExtra As List(Of DTOLancamentoContaPOCExtra))
        SaveInGetFromTableLancPocService.SaveLancPoc_LancamentoContasPOC(FKEncargo, FKFolhaCofre, fkReqMaterial, FKReqPessoal, FKGuiaMaterial, FKGuiaPessoal, FKFolhaVencimento, FKEscola, AnoEconomico, Ldto, DescricaoLancamentoSeVazio, UtilizadorLOG, FKOrcamentoReceitaValor, FKOrcamentoDespesaValor, FKRelNecessidades, FKAmortizacoes, FKRelacaoNecessidadesSASE, FKEncargoSASE, FKReceitaNaoCobrada, FKFolhaCofreSASE, FkBalancoValorSASE, FkSaldosIniciais, FkBalancoExistencias, FkAquisicaoBens, FkAbateBens, AnoEncerrAnalitica, LLancPocExtra)
    End Sub

    ''' <summary>
    ''' Overload without source keys. IgnorarMovimentosZero and the optional progress reporter are
    ''' passed straight through.
    ''' </summary>
    Public Sub SaveLancamentoContasPOC(FKEscola As Integer, AnoEconomico As Integer, Ldto As List(Of DTOLancamentoContaPOC), IgnorarMovimentosZero As Boolean, UtilizadorLOG As String, LdtoExtra As List(Of DTOLancamentoContaPOCExtra), Optional PBar As ProgressReporter = Nothing)
        SaveInGetFromTableLancPocService.SaveLancPoc_LancamentoContasPOC(FKEscola, AnoEconomico, Ldto, IgnorarMovimentosZero, UtilizadorLOG, LdtoExtra, PBar)
    End Sub


    ''' <summary>
    ''' Same call as the overload above but returns the service's integer result. Ldto is declared
    ''' ByRef here, so this method's parameter refers to the caller's variable.
    ''' </summary>
    Public Function SaveLancamentoPOC(FKEscola As Integer, AnoEconomico As Integer, ByRef Ldto As List(Of DTOLancamentoContaPOC), IgnorarMovimentosZero As Boolean, UtilizadorLOG As String, LLancPocExtra As List(Of DTOLancamentoContaPOCExtra)) As Integer
        Return SaveInGetFromTableLancPocService.SaveLancPoc_LancamentoContasPOC(FKEscola, AnoEconomico, Ldto, IgnorarMovimentosZero, UtilizadorLOG, LLancPocExtra)

    End Function
#End Region

#Region "Delete"

    Public Function DeleteLancamentoContaPOC(PKLancamento As Integer, AnoEconomico As Integer, LogUtilizador As String) As Integer

        ' Deletes one entry by primary key in the year's table and returns the service's integer
        ' result.
        Return SaveInGetFromTableLancPocService.DeleteLancPOC_LancPOC(PKLancamento, AnoEconomico, LogUtilizador)

    End Function

    Public Sub DeleteLancamentoContaPOC(AnoEconomico As Integer, LogUtilizador As String)
        ' Passes only the year and user, with no entry key, to the service's other
        ' DeleteLancPOC_LancPOC overload.
        SaveInGetFromTableLancPocService.DeleteLancPOC_LancPOC(AnoEconomico, LogUtilizador)
    End Sub

#End Region

#End Region

End Class

End Namespace
