' Implements the budget-closing steps of EncerramentoOrcamentalService. Four routines compute,
' annul and save journal entries for future periods, each following the same three-step sequence
' through ContasEncerramentoOrcamentalService and ContasService. The remaining methods query
' D_EncerramentoCompromisso to tell whether an encargo appears in a live closing record, meaning
' one with DeletedOn null, and collect ids from those records. Other helpers find the latest valid
' dates, snapshot encargos into tmp tables and check the ASE database version. The ASE flag is
' stored as RegistoASE 1 or 0, and snapshots and the version check use the separate InovarAse
' connection.
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class EncerramentoOrcamentalService

#Region "Encerramento Orçamental"

#Region "Encerrar Periodos Futuros"
    ''' <summary>
    ''' Runs in three steps: ProcessaLancamentosDespesasPeriodosFuturos builds the entry list, then
    ''' AnulaLancamentosDespesasPeriodosFuturos runs for the same school, year, movement date and
    ''' range, and only then is the list saved through ContasService. The list is therefore built
    ''' before the annul step runs. PBar may be Nothing, and every progress call is guarded.
    ''' </summary>
    Public Sub EncerraDespesasPeriodosFuturos(IdEscola As Integer, AnoEncerramento As Integer, DataMovimento As Date, PBar As MilaLia.Core.Shared.ProgressReporter, DataInicio As Date, DataFim As Date)

        ' The bar runs from 1 to 3, matching the three ReportProgress calls below.
        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim contasSrv As New DAL.ContasEncerramentoOrcamentalService
        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim LstLancContaPOC = contasSrv.ProcessaLancamentosDespesasPeriodosFuturos(IdEscola, AnoEncerramento, DataMovimento, DataInicio, DataFim)

        Dim cnsrv As New DAL.ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        contasSrv.AnulaLancamentosDespesasPeriodosFuturos(IdEscola, AnoEncerramento, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        cnsrv.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, LstLancContaPOC, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")

    End Sub

    ''' <summary>
    ''' Same compute, annul and save sequence as EncerraDespesasPeriodosFuturos, using the receita
    ''' variants of the process and annul calls.
    ''' </summary>
    Public Sub EncerraReceitasPeriodosFuturos(IdEscola As Integer, AnoEncerramento As Integer, DataMovimento As Date, PBar As MilaLia.Core.Shared.ProgressReporter, DataInicio As Date, DataFim As Date)

        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim contasSrv As New DAL.ContasEncerramentoOrcamentalService
        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim LstLancContaPOC = contasSrv.ProcessaLancamentosReceitasPeriodosFuturos(IdEscola, AnoEncerramento, DataMovimento, DataInicio, DataFim)

        Dim cnsrv As New DAL.ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        contasSrv.AnulaLancamentosReceitasPeriodosFuturos(IdEscola, AnoEncerramento, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        cnsrv.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, LstLancContaPOC, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")

    End Sub

    ''' <summary>
    ''' Regularization counterpart for receitas, with the same compute, annul and save order, keyed
    ''' by AnoEconomico and using the RegulReceita annul variant.
    ''' </summary>
    Public Sub RegularizaReceitasPeriodosFuturos(IdEscola As Integer, AnoEconomico As Integer, DataMovimento As Date, PBar As MilaLia.Core.Shared.ProgressReporter, DataInicio As Date, DataFim As Date)

        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim contasSrv As New DAL.ContasEncerramentoOrcamentalService
        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim LstLancContaPOC = contasSrv.ProcessaLancRegularizacaoReceitaPeriodosFuturos(IdEscola, AnoEconomico, DataMovimento, DataInicio, DataFim)

        Dim cnsrv As New DAL.ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        contasSrv.AnulaLancamentosRegulReceitaPeriodosFuturos(IdEscola, AnoEconomico, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        cnsrv.SaveLancamentoContasPOC(IdEscola, AnoEconomico, LstLancContaPOC, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")

    End Sub

    ''' <summary>
    ''' Regularization counterpart for despesas, with the same three steps and progress reporting as
    ''' the methods above, using the RegulDespesa annul variant.
    ''' </summary>
    Public Sub RegularizaDespesasPeriodosFuturos(IdEscola As Integer, AnoEconomico As Integer, DataMovimento As Date, PBar As MilaLia.Core.Shared.ProgressReporter, DataInicio As Date, DataFim As Date)

        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim contasSrv As New DAL.ContasEncerramentoOrcamentalService
        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim LstLancContaPOC = contasSrv.ProcessaLancRegularizacaoDespesaPeriodosFuturos(IdEscola, AnoEconomico, DataMovimento, DataInicio, DataFim)

        Dim cnsrv As New DAL.ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        contasSrv.AnulaLancamentosRegulDespesaPeriodosFuturos(IdEscola, AnoEconomico, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        cnsrv.SaveLancamentoContasPOC(IdEscola, AnoEconomico, LstLancContaPOC, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")

    End Sub
#End Region

    ''' <summary>
    ''' True when a live D_EncerramentoCompromisso row names IdEncargo as FK_EncargoAbertura with
    ''' the given ASE flag. Only FK_EncargoAbertura is checked, unlike
    ''' VerificaSeCompromissoMovimentadoPeloEncerramento. TOP 1 limits the read to one row, since
    ''' only existence matters.
    ''' </summary>
    Public Function VerificaSeCompromissoCriadoPeloEncerramento(IdEncargo As Integer, RegistoASE As Boolean) As Boolean

        ' RegistoASE is stored as a number, so the Boolean becomes 1 or 0; a row whose RegistoASE
        ' is null matches neither value in this equality test.
        Dim R As Integer = If(RegistoASE, 1, 0)
        Dim Dt = DALContab.DB.Select("TOP 1 " & DALContab.D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso) _
                           .From(DALContab.D_EncerramentoCompromisso.Schema) _
                           .Where(DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura).IsEqualTo(IdEncargo) _
                           .And(DALContab.D_EncerramentoCompromisso.Columns.RegistoASE).IsEqualTo(R) _
                           .And(DALContab.D_EncerramentoCompromisso.Columns.DeletedOn).IsNull() _
                           .ExecuteDataSet.Tables(0)

        Return Dt.Rows.Count > 0

    End Function

    ''' <summary>
    ''' True when IdEncargo appears as either FK_EncargoAbertura or FK_Encargo in a live closing
    ''' record with the given ASE flag.
    ''' </summary>
    Public Function VerificaSeCompromissoMovimentadoPeloEncerramento(IdEncargo As Integer, RegistoASE As Boolean) As Boolean

        ' An id of 0 returns False without querying.
        If IdEncargo = 0 Then Return False
        Dim R As Integer = If(RegistoASE, 1, 0)

        Dim SelectCount As String = DALContab.DB.Select("TOP 1 " & DALContab.D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso) _
                           .From(DALContab.D_EncerramentoCompromisso.Schema).BuildSqlStatement

        ' The WHERE clause is appended as text to the built SELECT, and @IdEncargo is used twice.
        ' The OR is parenthesised so that the RegistoASE and DeletedOn conditions apply to both
        ' sides.
        SelectCount &= "WHERE (" & DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura & "=@IdEncargo OR " _
                      & DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo & "=@IdEncargo ) AND " _
                      & DALContab.D_EncerramentoCompromisso.Columns.RegistoASE & "=@R AND " _
                      & DALContab.D_EncerramentoCompromisso.Columns.DeletedOn & " IS NULL "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                   SelectCount,
                   SQL.Parameter(Of Integer)("IdEncargo", IdEncargo),
                   SQL.Parameter(Of Integer)("R", R))

        Return Dt.Rows.Count > 0


    End Function

    ''' <summary>
    ''' Returns True as soon as any of three lists holds an item with Encerrada False. The lists are
    ''' checked in order: compromissos with obrigação, compromissos without, then cabimentos. Later
    ''' lists are not loaded once an earlier one decides the result. Empty lists, or lists whose
    ''' items are all closed, give False.
    ''' </summary>
    Public Function ExisteMovimentosParaRegularizacoes(IdEscola As Integer, AnoEncerramento As Integer, TemASE As Boolean) As Boolean

        Dim LstCompComObrigacao = GetCompromissosObrigacaoTransitar(IdEscola, AnoEncerramento, TemASE)
        If LstCompComObrigacao.Exists(Function(x) x.Encerrada = False) Then Return True

        Dim LstCompSObrigacao = GetCompromissosSemObrigacaoTransitar(IdEscola, AnoEncerramento, TemASE)
        If LstCompSObrigacao.Exists(Function(x) x.Encerrada = False) Then Return True

        Dim LstCabim = GetCabimentosEncerramento(IdEscola, AnoEncerramento, TemASE)
        If LstCabim.Exists(Function(x) x.Encerrada = False) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Returns the latest of the maximum DataCompromisso, DataRequisicao and DataRDF among the
    ''' school's encargos for the year, or Nothing (Date.MinValue) when none of them has a value.
    ''' </summary>
    Public Function GetUltimaDataValidaParaCompromisso(IdEscola As Integer, AnoEconomico As Integer) As Date

        Dim dt = DALContab.DB.Select("MAX(" & DALContab.M_Encargo.Columns.DataCompromisso & ") AS DataComp",
                           "MAX(" & DALContab.M_Encargo.Columns.DataRequisicao & ") AS DataReq",
                           "MAX(" & DALContab.M_Encargo.Columns.DataRDF & ") AS DataRDF") _
                   .From(DALContab.M_Encargo.Schema) _
                   .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                   .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                   .ExecuteDataSet.Tables(0)

        ' An aggregate query without GROUP BY yields one row even when nothing matches, with its
        ' columns then null.
        If dt.Rows.Count = 0 Then Return Nothing

        ' Each column falls back to Nothing, which for Date is Date.MinValue, so a missing value
        ' cannot win the Max below. Example: if only DataReq has a value, the list holds two
        ' MinValue entries plus DataReq, and Max returns DataReq.
        Dim DataComp = dt.Rows(0).Try(Of Date)("DataComp", Nothing)
        Dim DataReq = dt.Rows(0).Try(Of Date)("DataReq", Nothing)
        Dim DataRdf = dt.Rows(0).Try(Of Date)("DataRDF", Nothing)

        Dim lst As New List(Of Date)
        lst.Add(DataComp)
        lst.Add(DataReq)
        lst.Add(DataRdf)

        Dim MaxDate = lst.Max
        ' Max equals MinValue only when all three columns fell back to Nothing.
        If MaxDate = Nothing Then Return Nothing

        Return MaxDate

    End Function

    ''' <summary>
    ''' Same pattern over M_ReceitasNaoCobradas: returns the latest DataReceita for the school and
    ''' year, or Nothing (Date.MinValue) when there is none.
    ''' </summary>
    Public Function GetUltimaDataValidaParaLiquidacao(IdEscola As Integer, AnoEconomico As Integer) As Date

        Dim dt = DALContab.DB.Select("MAX(" & DALContab.M_ReceitasNaoCobradas.Columns.DataReceita & ") AS DataReceita") _
                   .From(DALContab.M_ReceitasNaoCobradas.Schema) _
                   .Where(DALContab.M_ReceitasNaoCobradas.Columns.FK_Escola).IsEqualTo(IdEscola) _
                   .And(DALContab.M_ReceitasNaoCobradas.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                   .ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return Nothing

        Dim DataReceita = dt.Rows(0).Try(Of Date)("DataReceita", Nothing)
        If DataReceita = Nothing Then Return Nothing

        Return DataReceita

    End Function


    ''' <summary>
    ''' Snapshots encargo rows and their product lines into dbo.tmpEncargos and
    ''' dbo.tmpEncargosProdutos via SELECT INTO. This happens in the accounting database for
    ''' LstIdsEncargos and in the ASE database for LstIdsEncargosASE. Each table is created only if
    ''' it does not exist yet, so a later call never refreshes or extends an existing copy.
    ''' </summary>
    Public Sub GuardaCopiaDadosCompromissos(LstIdsEncargos As List(Of Integer), LstIdsEncargosASE As List(Of Integer), ComObrigacao As Boolean)

        'Vamos guardar uma cópia apenas dos compromissos que origina encargos de abertura
        LstIdsEncargos.RemoveAll(Function(x) x = 0)
        LstIdsEncargosASE.RemoveAll(Function(x) x = 0)

        'Contabilidade
        Dim Qual As String = If(ComObrigacao, "RDF", "")

        ' Zero ids were removed above, and the removals change the caller's own lists. An empty
        ' list skips its database entirely, so no empty IN clause is built.
        If LstIdsEncargos.Count > 0 Then

            ' With ComObrigacao the suffix RDF gives tmpEncargosRDF and tmpEncargosProdutosRDF, so
            ' the two kinds of snapshot live in separate tables.
            If Not UtilService.VerificaExisteTabela("tmpEncargos" & Qual) Then
                Dim SqlInsert As String = "SELECT " & DALContab.Tables.M_Encargo & ".* INTO dbo.tmpEncargos" & Qual & " FROM " & DALContab.Tables.M_Encargo & " "
                SqlInsert &= "WHERE " & DALContab.M_Encargo.Columns.PK_Encargo & " IN " & UtilService.BuildIN(LstIdsEncargos, "")
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                  SqlInsert, SQL.EmptyParam)
            End If

            ' Product lines are selected by FK_Encargo with the same id list, so they match the
            ' encargo snapshot when both tables are created in the same call.
            If Not UtilService.VerificaExisteTabela("tmpEncargosProdutos" & Qual) Then
                Dim SqlInsert As String = "SELECT " & DALContab.Tables.M_EncargoProduto & ".* INTO dbo.tmpEncargosProdutos" & Qual & " FROM " & DALContab.Tables.M_EncargoProduto & " "
                SqlInsert &= "WHERE " & DALContab.M_EncargoProduto.Columns.FK_Encargo & " IN " & UtilService.BuildIN(LstIdsEncargos, "")
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                  SqlInsert, SQL.EmptyParam)
            End If

        End If

        'ASE
        If LstIdsEncargosASE.Count > 0 Then

            ' Existence is checked on the InovarAse connection, since the ASE copies are created
            ' in that database under the same table names as the accounting ones.
            If Not UtilService.VerificaExisteTabelaCnn("tmpEncargos" & Qual, SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse) Then
                Dim SqlInsert As String = "SELECT " & DALSASE.Tables.Encargo & ".* INTO dbo.tmpEncargos" & Qual & " FROM " & DALSASE.Tables.Encargo & " "
                SqlInsert &= "WHERE " & DALSASE.Encargo.Columns.Pk_Encargo & " IN " & UtilService.BuildIN(LstIdsEncargosASE, "")
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                  SqlInsert, SQL.EmptyParam)
            End If

            If Not UtilService.VerificaExisteTabelaCnn("tmpEncargosProdutos" & Qual, SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse) Then
                Dim SqlInsert As String = "SELECT " & DALSASE.Tables.EncargoProduto & ".* INTO dbo.tmpEncargosProdutos" & Qual & " FROM " & DALSASE.Tables.EncargoProduto & " "
                SqlInsert &= "WHERE " & DALSASE.EncargoProduto.Columns.Fk_Encargo & " IN " & UtilService.BuildIN(LstIdsEncargosASE, "")
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                  SqlInsert, SQL.EmptyParam)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Reads MAX(versao) from d_versao in the ASE database, drops the dots and compares the
    ''' resulting number with 2009190. For example, "2.010.005" becomes 2010005 and passes. No rows
    ''' or a non-numeric result give False.
    ''' </summary>
    Public Function CheckVersaoASEValida() As Boolean

        'nota, não pode ser anterior à 2.009.19 para os campos do IVA ficarem guardados no encargo
        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                   "SELECT MAX(versao) AS versao FROM d_versao", SQL.EmptyParam)

        If Dt.Rows.Count = 0 Then Return False

        Dim versao = Dt.Rows(0).Try(Of String)("versao", "").Replace(".", "")
        If Not IsNumeric(versao) Then Return False

        Dim vNum = CLng(versao)
        If vNum < 2009190 Then Return False

        Return True

    End Function


    ''' <summary>
    ''' Returns FK_Encargo of a live closing record with CompComObrigacao 1 that points to
    ''' IdEncargoAbertura, has the given ASE flag and was created by NomeParaLOG, or 0 when there is
    ''' none. There is no ORDER BY, so when several rows match, the one used is whichever the
    ''' database returns first.
    ''' </summary>
    Public Function GetPkEngargoEncerradoComRDF_OriginouEncargoAbertura(IdEncargoAbertura As Integer, RegistoASE As Boolean) As Integer

        Dim R As Integer = If(RegistoASE, 1, 0)

        Dim Dt = DALContab.DB.Select(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo) _
                   .From(DALContab.D_EncerramentoCompromisso.Schema) _
                   .Where(DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura).IsEqualTo(IdEncargoAbertura) _
                   .And(DALContab.D_EncerramentoCompromisso.Columns.RegistoASE).IsEqualTo(R) _
                   .And(DALContab.D_EncerramentoCompromisso.Columns.CompComObrigacao).IsEqualTo(1) _
                   .And(DALContab.D_EncerramentoCompromisso.Columns.DeletedOn).IsNull() _
                   .And(DALContab.D_EncerramentoCompromisso.Columns.CreatedBy).IsEqualTo(NomeParaLOG) _
                   .ExecuteDataSet.Tables(0)

        If Dt.Rows.Count = 0 Then Return 0

        Return Dt.Rows(0).Try(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo, 0)

    End Function

    ''' <summary>
    ''' Collects FK_Encargo from every live closing record for the given closing year and ASE flag.
    ''' ISNULL makes a null RegistoASE count as 0 here, unlike the plain equality used in the
    ''' methods above, so such rows are included when RegistoASE is False.
    ''' </summary>
    Public Function GetHashPk_EncargoEncerrado(AnoEconomicoEncerramento As Integer, RegistoASE As Boolean) As HashSet(Of Integer)

        Dim R As String = If(RegistoASE, "1", "0")

        Dim LstResultado As New HashSet(Of Integer)

        Dim SelectCount As String = DALContab.DB.Select(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo) _
                   .From(DALContab.D_EncerramentoCompromisso.Schema).BuildSqlStatement

        SelectCount &= "WHERE " & DALContab.D_EncerramentoCompromisso.Columns.AnoEncerramento & " = @AnoEconomicoEncerramento AND ISNULL(" & DALContab.D_EncerramentoCompromisso.Columns.RegistoASE & ",0) =@R AND " _
                      & DALContab.D_EncerramentoCompromisso.Columns.DeletedOn & " IS NULL "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                   SelectCount,
                   SQL.Parameter(Of Integer)("AnoEconomicoEncerramento", AnoEconomicoEncerramento),
                   SQL.Parameter(Of String)("R", R))

        For Each Rw As DataRow In Dt.Rows
            ' A null FK_Encargo falls back to 0, so 0 can appear in the returned set.
            Dim IdEncargo = Rw.Try(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo, 0)
            If Not LstResultado.Contains(IdEncargo) Then LstResultado.Add(IdEncargo)
        Next

        Return LstResultado

    End Function


    ''' <summary>
    ''' Works like GetHashPk_EncargoEncerrado but across all years. Both FK_Encargo and
    ''' FK_EncargoAbertura of each live row go into a single set, so the result mixes ids from both
    ''' sides of every closing record, with null ids falling back to 0.
    ''' </summary>
    Public Function GetHashPk_EncargoEncerramentoAbertura(RegistoASE As Boolean) As HashSet(Of Integer)

        Dim R As String = If(RegistoASE, "1", "0")

        Dim LstResultado As New HashSet(Of Integer)

        Dim SelectCount As String = DALContab.DB.Select(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo,
                                              DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura) _
                   .From(DALContab.D_EncerramentoCompromisso.Schema).BuildSqlStatement

        SelectCount &= "WHERE ISNULL(" & DALContab.D_EncerramentoCompromisso.Columns.RegistoASE & ",0) =@R "
        SelectCount &= "AND " & DALContab.D_EncerramentoCompromisso.Columns.DeletedOn & " IS NULL "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                   SelectCount,
                   SQL.Parameter(Of String)("R", R))

        For Each Rw As DataRow In Dt.Rows

            Dim IdEncargoAbertura = Rw.Try(DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura, 0)
            Dim IdEncargo = Rw.Try(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo, 0)

            If Not LstResultado.Contains(IdEncargoAbertura) Then LstResultado.Add(IdEncargoAbertura)
            If Not LstResultado.Contains(IdEncargo) Then LstResultado.Add(IdEncargo)

        Next

        Return LstResultado

    End Function


#End Region


End Class


End Namespace
