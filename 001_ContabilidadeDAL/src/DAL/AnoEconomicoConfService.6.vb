' Supports opening a new economic year and closing the old one for a school's accounting. It maps
' cost centres into the new year, gathers the budget headings used in a year, and copies
' state-revenue headings under a new funding source. It also runs the SASE year-creation steps in
' order, records year closure, and lists the commitments copied at year change. Queries go either
' through the fluent DB.Select builder or through raw SQL text run by SQL.Q and SQL.X on the
' Contabilidade connection, and values are read back with TryGetValue or row.Try defaults.
' GetPkEncerramentoAnoEconomico is the shared lookup behind the closure helpers, and the copied-id
' helpers feed GetListaEncargosCopiadosAbrirAno.
Imports System.Data
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices.SASE
Imports TribunalContasModels
Namespace DAL
Partial Public Class AnoEconomicoConfService

    ''' <summary>
    ''' Returns the new-year key of the cost centre that matches an old one on school, acronym and
    ''' name, creating it when absent. For example, old id 15 in school 3 with new year 2024: if no
    ''' 2024 row in school 3 has the same Sigla and NomeCentroCustos, a copy is saved with log text
    ''' "Novo Ano 2024" and its new key is returned.
    ''' </summary>
    Public Function GetPKCentroCustos(ByVal IDCCAntigo As Integer, ByVal NovoAno As Integer) As Integer
        GetPKCentroCustos = 0
        If IDCCAntigo = 0 Then Exit Function
        Dim utilS As New UtilService
        ' IsNew after loading by id means no stored record has that id, so 0 is returned instead
        ' of copying empty fields.
        Dim cc As New D_CentroCustos(IDCCAntigo)
        If cc.IsNew Then Exit Function
        ' All four fields must match, so any change to the acronym or name in the new year gives
        ' no match and a new centre is created.
        Dim dt As DataSet = DB.[Select]().From(D_CentroCustos.Schema) _
                            .Where(D_CentroCustos.Columns.AnoEconomico).IsEqualTo(NovoAno) _
                            .[And](D_CentroCustos.Columns.FK_Escola).IsEqualTo(cc.FK_Escola) _
                            .[And](D_CentroCustos.Columns.Sigla).IsEqualTo(cc.Sigla) _
                            .[And](D_CentroCustos.Columns.NomeCentroCustos).IsEqualTo(cc.NomeCentroCustos) _
                            .ExecuteDataSet()
        If dt.Tables(0).Rows.Count = 0 Then
            Dim cc2 As New D_CentroCustos(0)
            cc2.FK_Escola = cc.FK_Escola
            cc2.AnoEconomico = NovoAno
            cc2.Sigla = cc.Sigla
            cc2.NomeCentroCustos = cc.NomeCentroCustos
            cc2.Save("Novo Ano " & NovoAno)
            GetPKCentroCustos = cc2.PK_CentroCustos
        Else
            ' Column 0 of the first matching row is read as the key, falling back to the default 0
            ' when it cannot be converted.
            GetPKCentroCustos = utilS.TryGetValue(dt.Tables(0).Rows(0).Item(0), 0)
        End If
    End Function

    ''' <summary>
    ''' True only when the year row exists and its opening balance reads as non-zero; a missing row,
    ''' or a null or zero balance, gives False.
    ''' </summary>
    Public Function CheckAnoEconomicoTemValor(ByVal Ano As Integer) As Boolean
        Dim utilS As New UtilService
        Dim dt As DataSet = DB.[Select](D_AnoEconomico.Columns.SaldoInicial).From(D_AnoEconomico.Schema) _
                            .Where(D_AnoEconomico.Columns.Ano).IsEqualTo(Ano) _
                            .ExecuteDataSet()
        If dt.Tables(0).Rows.Count = 0 Then Return False
        Return (utilS.TryGetValue(dt.Tables(0).Rows(0).Item(0), 0.0) <> 0)
    End Function

    ''' <summary>
    ''' Gathers the distinct budget heading ids a school used in a year for column nCol. Non-zero
    ''' planned headings come first in ascending key order, then ids from the other sources are
    ''' appended in query order, skipping ids already present. For example, nCol 6 with ReceitasNC
    ''' False draws on planned headings, extra-budget charges, D5 cash entries and C5 guides.
    ''' </summary>
    Public Function GetListaRubricasOrcamentaisUsadasNoAno(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal nCol As Integer, ByVal ReceitasNC As Boolean) As List(Of Integer)

        ' Assigning to the function name makes this list the return value, and every later block
        ' adds to it in place.
        GetListaRubricasOrcamentaisUsadasNoAno = New List(Of Integer)

        Dim utilS As New UtilService
        Dim strSql As String = ""
        '1. Pegar nas rúbricas orçamentais das despesas
        Dim dt As DataTable = DB.[Select]("DISTINCT " & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental).From(D_RubricasOrcamentais.Schema) _
                                .Where(D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                                .[And](D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(idescola) _
                                .[And](D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(nCol) _
                                .[And](D_RubricasOrcamentais.Columns.Valor).IsNotEqualTo(0) _
                                .OrderAsc(D_RubricasOrcamentais.Columns.PK_RubricaOrcamental) _
                                .ExecuteDataSet().Tables(0)

        ' The DISTINCT query already returns unique ids, so these are added without the Contains
        ' check used by the later blocks.
        For Each r As DataRow In dt.Rows

            GetListaRubricasOrcamentaisUsadasNoAno.Add(utilS.TryGetValue(r("PK_RubricaOrcamental"), 0))

        Next

        '2. Pegar nas rúbricas orçamentais dos Encargos
        If nCol = 6 Then
            ' BuildSqlStatement yields the SELECT and FROM part, and the WHERE clause is appended
            ' as raw text. Each fragment ends with a space so the clauses don't run together, and
            ' year and school are passed as parameters. This source is read only when nCol is 6.
            strSql = DB.[Select]("DISTINCT " & M_Encargo.Columns.FK_RubricaOrcamental).From(M_Encargo.Schema).BuildSqlStatement()
            strSql = strSql & "WHERE (" & M_Encargo.Columns.ExtraOrcamental & " = 1) " '# FILTRO DOS ENCARGOS EXTRA-PLANO
            strSql = strSql & "And (" & M_Encargo.Columns.AnoEconomico & " = @anoeconomico) "
            strSql = strSql & "And (" & M_Encargo.Columns.FK_Escola & " = @idescola) "
            ' Requiring FK_RubricaOrcamental > 0 keeps charges with no heading from adding id 0.
            strSql = strSql & "And (" & M_Encargo.Columns.FK_RubricaOrcamental & " > 0) "
            strSql = strSql & "AND (" & M_Encargo.Columns.ValorTotalComIva & " <> 0) "
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
            For Each r As DataRow In dt.Rows
                Dim idro As Integer = utilS.TryGetValue(r("FK_RubricaOrcamental"), 0)
                ' Checking Contains before Add keeps the list free of repeats and keeps the
                ' first-seen order.
                If GetListaRubricasOrcamentaisUsadasNoAno.Contains(idro) = False Then GetListaRubricasOrcamentaisUsadasNoAno.Add(idro)
            Next
        End If

        ' Uncollected revenues and the two cash-sheet sources are alternatives: the flag picks
        ' exactly one branch.
        If ReceitasNC Then

            strSql = DB.[Select]("DISTINCT " & M_ReceitasNaoCobradas.Columns.FK_RubricaOrcamental).From(M_ReceitasNaoCobradas.Schema).BuildSqlStatement()
            ' This branch filters by the column number, while the cash-sheet queries in the other
            ' branch take no nCol filter.
            strSql = strSql & "WHERE (" & M_ReceitasNaoCobradas.Columns.NumeroColunaFolhaCofre & " = @nCol) "
            strSql = strSql & "And (" + M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName + " = @anoeconomico) "
            strSql = strSql & "And (" + M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName + " = @idescola) "
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("nCol", nCol), SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))

            For Each r As DataRow In dt.Rows
                Dim idro As Integer = utilS.TryGetValue(r("FK_RubricaOrcamental"), 0)
                If GetListaRubricasOrcamentaisUsadasNoAno.Contains(idro) = False Then GetListaRubricasOrcamentaisUsadasNoAno.Add(idro)
            Next
        Else
            '3. Pegar nas rúbricas orçamentais das GR SEM enc do cofre
            strSql = DB.[Select]("DISTINCT " & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental).From(M_FolhaCofre.Schema) _
                  .InnerJoin(M_FolhaCofreEntrada.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn) _
                  .InnerJoin(D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn) _
                  .InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                  .BuildSqlStatement()
            ' In the D5 query, cash entries reach their heading directly through
            ' FK_RubricaOrcamental. The extra inner join to D_ReceitasEstado keeps only headings
            ' that are linked to a state revenue.
            strSql = strSql & "WHERE (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'D5') "
            strSql = strSql & "And (" + M_FolhaCofre.AnoEconomicoColumn.QualifiedName + " = @anoeconomico) "
            strSql = strSql & "And (" + M_FolhaCofre.FK_EscolaColumn.QualifiedName + " = @idescola) "
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
            For Each r As DataRow In dt.Rows
                Dim idro As Integer = utilS.TryGetValue(r("PK_RubricaOrcamental"), 0)
                If GetListaRubricasOrcamentaisUsadasNoAno.Contains(idro) = False Then GetListaRubricasOrcamentaisUsadasNoAno.Add(idro)
            Next

            '3.A) Pegar nas rúbricas orçamentais das GR COM guia do cofre
            strSql = DB.[Select]("DISTINCT " + D_RubricasOrcamentais.Columns.PK_RubricaOrcamental).From(M_FolhaCofre.Schema) _
                  .InnerJoin(M_FolhaCofreGuia.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn) _
                  .InnerJoin(G_GuiaCompRec.PK_GuiaCompRecColumn, M_FolhaCofreGuia.FK_GuiaColumn) _
                  .InnerJoin(G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn, G_GuiaCompRec.PK_GuiaCompRecColumn) _
                  .InnerJoin(D_RubricasOrcamentais.FK_ReceitaEstadoColumn, G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn) _
                  .BuildSqlStatement()
            ' In the C5 query, headings are reached indirectly: cash sheet, then guide link, then
            ' guide, then detail lines, then every heading sharing the detail's state revenue. One
            ' revenue can therefore yield several heading ids.
            strSql = strSql & "WHERE (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'C5') "
            strSql = strSql & "And (" + M_FolhaCofre.AnoEconomicoColumn.QualifiedName + " = @anoeconomico) "
            strSql = strSql & "And (" + M_FolhaCofre.FK_EscolaColumn.QualifiedName + " = @idescola) "
            '-- 28/09/2017: Novo filtro para evitar valores a 0 das rúbricas!
            strSql = strSql & "And (" & M_FolhaCofreGuia.Columns.GuiaCompRec & " <> 0) AND (" & G_GuiaCompRecDescriminada.ValorColumn.QualifiedName & " <> 0) "
            ' The appended filter drops guide links whose GuiaCompRec is 0 and detail lines whose
            ' Valor is 0.
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
            For Each r As DataRow In dt.Rows
                Dim idro As Integer = utilS.TryGetValue(r("PK_RubricaOrcamental"), 0)
                If GetListaRubricasOrcamentaisUsadasNoAno.Contains(idro) = False Then GetListaRubricasOrcamentaisUsadasNoAno.Add(idro)
            Next
        End If

    End Function

    ''' <summary>
    ''' Copies the state revenues of funding source FFDeOndeCopiar in the previous year into funding
    ''' source FF in the new year, each with a budget heading whose Valor starts at 0. Each
    ''' funding-source number is resolved within its own year, and a result of 0 for either one
    ''' stops the copy.
    ''' </summary>
    Public Sub CheckNovaFonteFinanc_ReceitasEstado(ByVal IDEscola As Integer, ByVal AnoAnterior As Integer,
                                                   ByVal Ano As Integer, ByVal FF As String, ByVal FFDeOndeCopiar As String,
                                                   ByVal UtilizadorLOG As String)
        Dim tabS As New TabelasService
        Dim PKFF As Integer = tabS.GetPKFonteFinanciamentoPeloNumero(Ano, FF)
        Dim PKFFDeOndeCopiar As Integer = tabS.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFDeOndeCopiar)
        If PKFF = 0 OrElse PKFFDeOndeCopiar = 0 Then Exit Sub
        ' If the target funding source already has any revenue row in the new year, nothing is
        ' copied, so calling this again after a successful copy adds nothing.
        Dim strSql As String = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (FK_Escola = @IDEscola) AND (AnoEconomico = @Ano) AND (FK_FonteFinanciamento = @PKFF) GROUP BY PK_ReceitaEstado "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("PKFF", PKFF))
        If dt.Rows.Count = 0 Then
            ' The inner join returns one row per revenue and heading pair, so a previous-year
            ' revenue with no heading is not copied.
            strSql = "SELECT D_ReceitasEstado.Rubrica, D_ReceitasEstado.Designacao, D_ReceitasEstado.Abreviatura, D_RubricasOrcamentais.Coluna, D_RubricasOrcamentais.Descricao "
            strSql = strSql & "FROM D_ReceitasEstado INNER JOIN D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
            strSql = strSql & "WHERE (D_ReceitasEstado.AnoEconomico = @AnoAnterior) AND (D_ReceitasEstado.FK_FonteFinanciamento = @PKFFDeOndeCopiar) AND (D_ReceitasEstado.FK_Escola = @IDEscola)"
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoAnterior", AnoAnterior), SQL.Parameter("PKFFDeOndeCopiar", PKFFDeOndeCopiar), SQL.Parameter("IDEscola", IDEscola))
            For Each row As DataRow In dt.Rows
                strSql = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' School, year and PKFF are integers placed directly into the text, while the text
                ' fields and the user go through parameters.
                strSql = strSql & "VALUES (" & IDEscola & ", " & Ano & ", " & PKFF & ", @Rubrica, @Designacao, @Abreviatura, GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("Rubrica", row.Try("Rubrica", "")), SQL.Parameter("Designacao", row.Try("Designacao", "")), SQL.Parameter("Abreviatura", row.Try("Abreviatura", "")))
                ' The new revenue key is found by reading back on school, year, funding source and
                ' Rubrica, not from the insert itself.
                strSql = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (FK_Escola = @IDEscola) AND (AnoEconomico = @Ano) AND (FK_FonteFinanciamento = @PKFF) AND (Rubrica = @Rubrica) GROUP BY PK_ReceitaEstado "
                Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("PKFF", PKFF), SQL.Parameter("Rubrica", row.Try("Rubrica", "")))
                ' The first key returned is used, and a heading is inserted only when that key is
                ' non-zero.
                Dim PK_ReceitaEstado As Integer = dt2.Rows(0).Try("PK_ReceitaEstado", 0)
                If PK_ReceitaEstado <> 0 Then
                    strSql = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                    ' Coluna is carried over from the previous-year heading, with Valor set to 0
                    ' and the new revenue as FK_ReceitaEstado.
                    strSql = strSql & "VALUES (" & IDEscola & ", " & Ano & ", " & row.Try("Coluna", 0) & ", @Descricao, 0, " & PK_ReceitaEstado & ", GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("Descricao", row.Try("Descricao", "")))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the SASE side of a new year in a fixed order. Missing sectors are created first, then
    ''' sector availability. Then the year record is created, and its key is passed to the month,
    ''' opening-balance and quarter steps. Opening balances are updated last and the action is
    ''' logged.
    ''' </summary>
    Public Sub CreateNovoAnoEconomicoSASE(ByVal IDEscola As Integer, ByVal AnoAnterior As Integer, ByVal NovoAno As Integer, ByVal UtilizadorLog As String)

        Dim SASEService As New AuxiliosInovarService
        Dim PKNewAE_SASE As Integer = 0

        Dim SASEAnoEconomicoService As New InovarServices.SASE.AnoEconomicoService
        Dim SASESetoresService As New InovarServices.SASE.SetoresService

        '------------------------------------------
        '- CRIAÇÃO DO NOVO ANO ECONÓMICO DO SASE -
        '------------------------------------------

        '- Verificar todos os setores do Cabimento Feito do SASE do Ano Anterior, 
        '       se esse Programa/Medida/Atividade, continua definido no NOVO Ano Económico,
        '       caso tenha sido ANULADO, então cria esse mesmo programa/medida/Atividade no NOVO ANO
        SASESetoresService.CriaNovosSetoresEmFalta(AnoAnterior, NovoAno, False, UtilizadorLog)
        '- Criar os setores na Disponibilidade por Setor do NOVO Ano Económico
        SASEAnoEconomicoService.CreateNovoAno_TabelaDisponibilidadeSetor(AnoAnterior, NovoAno)

        ' Every later table step takes this key, so it must be created before the month, balance
        ' and quarter calls.
        PKNewAE_SASE = SASEAnoEconomicoService.CreateNovoAno_TabelaAnoEconomico(IDEscola, NovoAno)

        '- Verificar se existe o Ano Económico - Se não existir, então cria mês a mês, com os Saldos a ZERO
        SASEAnoEconomicoService.CreateNovoAno_TabelaAnoEconomicoMes(PKNewAE_SASE, NovoAno)
        SASEAnoEconomicoService.CreateNovoAno_TabelaAnoEconomicoSaldoInicial(PKNewAE_SASE, AnoAnterior, NovoAno)
        SASEAnoEconomicoService.CreateNovoAno_TabelaAnoEconomicoTrimestre(PKNewAE_SASE, NovoAno)

        ' - Colocar os SALDOS INICIAIS de cada MES, com o Saldo Cabimento do Ano SEGUINTE, para o Acumulado de "Antes do Ano"
        ' Depois coloca todos os meses a MESMA compatibilidade e Disponibilidade, 
        '   na rubrica 1.1,
        '   No MÊS INICIAL, coloca o MESMO valor do Saldo Cabimento
        SASEAnoEconomicoService.UpdateSaldosIniciais_NovoAno(PKNewAE_SASE, IDEscola, AnoAnterior, NovoAno, "Novo Ano " & NovoAno, True)

        ' The log is written last, so it is recorded only when none of the earlier SASE calls
        ' throws.
        SASEService.SaveLog("CRIAÇÃO DE NOVO ANO", 0, "", "Criou novo ano de " & NovoAno, AnoAnterior, "", UtilizadorLog)
    End Sub


    ''' <summary>
    ''' Returns the closure record key for a school and year, or 0 when none exists. The date, log,
    ''' status and save helpers below all start from it, and if several rows match, the first
    ''' returned is used.
    ''' </summary>
    Public Function GetPkEncerramentoAnoEconomico(IdEscola As Integer, AnoEconomico As Integer) As Integer
        Dim dt As DataTable = DB.[Select](D_EncerrAnoEconomico.Columns.PK_EncerrAnoEconomico).From(D_EncerrAnoEconomico.Schema) _
                              .Where(D_EncerrAnoEconomico.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                              .[And](D_EncerrAnoEconomico.Columns.FK_Escola).IsEqualTo(IdEscola) _
                              .ExecuteDataSet().Tables(0)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try(D_EncerrAnoEconomico.Columns.PK_EncerrAnoEconomico, 0)
    End Function


    ''' <summary>
    ''' Returns the last change time of the closure record, or its creation time if it has never
    ''' been changed. 1 January 1900 signals that there is no closure record or that it has no
    ''' creation date.
    ''' </summary>
    Public Function GetDataEncerramentoAnoEconomico(IdEscola As Integer, AnoEconomico As Integer) As Date
        Dim idencerr As Integer = GetPkEncerramentoAnoEconomico(IdEscola, AnoEconomico)
        Dim DataDefaul As New Date(1900, 1, 1)
        If idencerr = 0 Then Return DataDefaul
        Dim encerAno As New D_EncerrAnoEconomico(idencerr)
        If encerAno.CreatedOnHasValue = False Then Return DataDefaul
        ' ModifiedOn wins whenever it has a value, even when it equals CreatedOn.
        If encerAno.ModifiedOnHasValue Then Return encerAno.ModifiedOn Else Return encerAno.CreatedOn

    End Function
    ''' <summary>
    ''' Builds the closure timestamp as log text: the creation time, followed by " Alterado: " and
    ''' the modification time only when that is strictly later. An empty string means there is no
    ''' closure record or it has no creation date.
    ''' </summary>
    Public Function GetDataEncerramentoAnoEconomicoLOG(IdEscola As Integer, AnoEconomico As Integer) As String
        Dim idencerr As Integer = GetPkEncerramentoAnoEconomico(IdEscola, AnoEconomico)
        If idencerr = 0 Then Return ""
        Dim encerAno As New D_EncerrAnoEconomico(idencerr)
        If encerAno.CreatedOnHasValue = False Then Return ""
        Dim result As String = encerAno.CreatedOn.ToString()

        If encerAno.ModifiedOnHasValue AndAlso encerAno.ModifiedOn > encerAno.CreatedOn Then
            result &= " Alterado: " & encerAno.ModifiedOn
        End If
        Return result

    End Function

    ''' <summary>
    ''' A year counts as closed as soon as a closure row exists, since the lookup returns 0 only
    ''' when there is none.
    ''' </summary>
    Public Function EstaEncerradoAnoEconomico(IdEscola As Integer, AnoEconomico As Integer) As Boolean
        Return GetPkEncerramentoAnoEconomico(IdEscola, AnoEconomico) > 0
    End Function

    ''' <summary>
    ''' Creates or refreshes the closure row for a school and year and returns its key. A new row is
    ''' saved with the user as the log name. An existing row is rewritten with ModifiedOn set to
    ''' now, keeping its creation and deletion fields.
    ''' </summary>
    Public Function SaveEncerramentoAnoEconomico(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String) As Integer
        Dim EncerrAno As New D_EncerrAnoEconomico(GetPkEncerramentoAnoEconomico(IdEscola, AnoEconomico))
        EncerrAno.AnoEconomico = AnoEconomico
        EncerrAno.FK_Escola = IdEscola
        If EncerrAno.IsNew Then
            EncerrAno.Save(UtilizadorLOG)
        Else
            ' The shared Update call writes the values directly, so the loaded EncerrAno object is
            ' not saved, and the key returned below is the one it was loaded with.
            D_EncerrAnoEconomico.Update(EncerrAno.PK_EncerrAnoEconomico, AnoEconomico, IdEscola, EncerrAno.CreatedOn, EncerrAno.CreatedBy, Date.Now, UtilizadorLOG, EncerrAno.DeletedOn, EncerrAno.DeletedBy)
        End If
        Return EncerrAno.PK_EncerrAnoEconomico
    End Function

#Region "Verificar duplicados"
    ''' <summary>
    ''' Returns the previous-year commitment ids that were recorded under "COMPROMISSOS" as copied
    ''' from AnoOrigem to AnoNovo, or an empty list when there are none.
    ''' </summary>
    Public Function GetListaIdsEncargosCopiadosAbrirAno(AnoOrigem As Integer, AnoNovo As Integer) As List(Of Integer)
        Dim dt As DataTable = DB.[Select](D_RegCopiaEncargoRelNec.Columns.IdRegistoAnterior).From(D_RegCopiaEncargoRelNec.Schema) _
                              .Where(D_RegCopiaEncargoRelNec.Columns.TipoRegisto).IsEqualTo("COMPROMISSOS") _
                              .[And](D_RegCopiaEncargoRelNec.Columns.AnoAnterior).IsEqualTo(AnoOrigem) _
                              .[And](D_RegCopiaEncargoRelNec.Columns.NovoAno).IsEqualTo(AnoNovo) _
                              .ExecuteDataSet().Tables(0)
        If dt.Rows.Count = 0 Then Return New List(Of Integer)
        ' Distinct comes from the imported data extensions, and its result is cast to integers to
        ' build the list.
        Return CType(dt.Distinct(), IEnumerable(Of Integer)).ToList()
    End Function

    ''' <summary>
    ''' Puts the copied ids in a dictionary keyed and valued by the same id, for quick lookups. The
    ''' ContainsKey check keeps Add from throwing when an id repeats.
    ''' </summary>
    Public Function GetDcIdsEncargosCopiadosAbrirAno(AnoOrigem As Integer, AnoNovo As Integer) As Dictionary(Of Integer, Integer)
        Dim result As New Dictionary(Of Integer, Integer)
        Dim listaids As List(Of Integer) = GetListaIdsEncargosCopiadosAbrirAno(AnoOrigem, AnoNovo)
        For Each id As Integer In listaids
            If result.ContainsKey(id) = False Then
                result.Add(id, id)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Does the same as the non-SASE lookup, but for rows recorded under "COMPROMISSOS_SASE".
    ''' </summary>
    Public Function GetListaIdsEncargosCopiadosSASE_AbrirAno(AnoOrigem As Integer, AnoNovo As Integer) As List(Of Integer)
        Dim dt As DataTable = DB.[Select](D_RegCopiaEncargoRelNec.Columns.IdRegistoAnterior).From(D_RegCopiaEncargoRelNec.Schema) _
                              .Where(D_RegCopiaEncargoRelNec.Columns.TipoRegisto).IsEqualTo("COMPROMISSOS_SASE") _
                              .[And](D_RegCopiaEncargoRelNec.Columns.AnoAnterior).IsEqualTo(AnoOrigem) _
                              .[And](D_RegCopiaEncargoRelNec.Columns.NovoAno).IsEqualTo(AnoNovo) _
                              .ExecuteDataSet().Tables(0)
        If dt.Rows.Count = 0 Then Return New List(Of Integer)
        Return CType(dt.Distinct(), IEnumerable(Of Integer)).ToList()
    End Function

    ''' <summary>
    ''' Does the same as the non-SASE dictionary builder, but over the SASE copied ids.
    ''' </summary>
    Public Function GetDcIdsEncargosCopiadosSASE_AbrirAno(AnoOrigem As Integer, AnoNovo As Integer) As Dictionary(Of Integer, Integer)
        Dim result As New Dictionary(Of Integer, Integer)
        Dim listaids As List(Of Integer) = GetListaIdsEncargosCopiadosSASE_AbrirAno(AnoOrigem, AnoNovo)
        For Each id As Integer In listaids
            If result.ContainsKey(id) = False Then
                result.Add(id, id)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns the origin-year commitments whose ids were copied and not cancelled at year change.
    ''' With TemProgramaASE it also returns those whose SASE commitment (FKEncargoSASE) was copied
    ''' and not cancelled. It also returns the origin-year commitments whose IdEncargoCorresp is one
    ''' of the cancelled ids.
    ''' </summary>
    Public Function GetListaEncargosCopiadosAbrirAno(AnoOrigem As Integer, AnoNovo As Integer, TemProgramaASE As Boolean) As List(Of DALDTOs.DTOEncargo)
        Dim result As New List(Of DALDTOs.DTOEncargo)
        Dim ListaIdsCopiados As List(Of Integer) = GetListaIdsEncargosCopiadosAbrirAno(AnoOrigem, AnoNovo)
        Dim listaIdsAnulados As List(Of Integer) = GetIdsEncargosAnuladosPassagemAno(AnoOrigem)
        ' Cancelled ids are removed from the copied list before matching, while listaIdsAnulados
        ' is kept whole for the corresponding-commitment match further down.
        ListaIdsCopiados.RemoveAll(Function(f) listaIdsAnulados.Contains(f))
        '// Dfine listas ASE
        Dim ListaIdsCopiadosASE As New List(Of Integer)
        Dim listaIdsAnuladosASE As New List(Of Integer)
        ' Without the ASE program both ASE lists stay empty, so the FKEncargoSASE match adds
        ' nothing.
        If TemProgramaASE Then
            ListaIdsCopiadosASE = GetListaIdsEncargosCopiadosSASE_AbrirAno(AnoOrigem, AnoNovo)
            listaIdsAnuladosASE = GetIdsEncargosAnuladosPassagemAnoSASE(AnoOrigem)
            ListaIdsCopiadosASE.RemoveAll(Function(f) listaIdsAnuladosASE.Contains(f))
        End If

        Dim encargoService As New EncargosService
        ' The origin-year commitments are loaded once and then filtered three ways in memory.
        Dim listaEncargosAno As List(Of DALDTOs.DTOEncargo) = encargoService.GeEncargosComSASE(AnoOrigem, TemProgramaASE)
        '// Tem ids de Encargos copiados para o ano novo
        result = listaEncargosAno.FindAll(Function(f) ListaIdsCopiados.Contains(f.IdEncargo))
        ' Each filter's matches are appended separately, so a commitment that meets more than one
        ' filter appears once per filter it meets.
        result.AddRange(listaEncargosAno.FindAll(Function(f) ListaIdsCopiadosASE.Contains(f.FKEncargoSASE)))
        '// Encontrar todos os que estão no ano antigo, e que no ano novo correspondendm ao ANULADO.
        result.AddRange(listaEncargosAno.FindAll(Function(f) listaIdsAnulados.Contains(f.IdEncargoCorresp)))
        Return result
    End Function
#End Region

End Class
End Namespace
