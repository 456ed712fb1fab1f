' Migrates one school's accounting data for an economic year to a new chart of accounts.
' StartMigracao_V1 runs four steps in a fixed order: it rewrites account codes on POC entries,
' moves records from classification 02.02.15 to 02.02.15B, replaces the year's chart of accounts
' and cancels the 02.02.15 expense budgets. Each step builds its own SQL from table and column
' names supplied by the DAL and reads rows into DataTables. Changes are written as batched raw
' UPDATE text, through SubSonic record objects or through service calls, and each change gets a
' log row tagged "MIGRACAO SNC V1" plus a step suffix. The class keeps no state between calls;
' only the school, year and user passed in link the steps.
Imports System.Text
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.DTOs
Imports MilaLia.Core.Extensions
Imports SubSonic
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
''' <summary>
''' Holds no fields, so each method builds its own service instances and queries and any of them can
''' run on its own, though StartMigracao_V1 is the only place that chains them.
''' </summary>
Public Class MigracaoSNC_V1

#Region "Método Principal"

    ''' <summary>
    ''' Método principal para iniciar a migração SNC V1
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub StartMigracao_V1(IDEscola As Integer, Ano As Integer, UtilizadorLOG As String)

        ' Altera as contas antigas que possuem novas em Lancamentos Poc
        AlteraContaAntigaNova(IDEscola, Ano, UtilizadorLOG)

        ' Atualiza Classificações Economicas com novos códigos
        AtualizaClassificacaoEconomica(IDEscola, Ano, UtilizadorLOG)

        ' Insere Novo Plano Contas Nas tabelas globais
        InsereNovoPlano(Ano, UtilizadorLOG)

        ' Anula Orçamentos de Despesa 02.02.15
        AnulaOrcDespesa020215(IDEscola, Ano, UtilizadorLOG)

    End Sub

#End Region

#Region "ContasParaSubstituir"

    ''' <summary>
    ''' Altera de conta antiga para conta nova
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Private Sub AlteraContaAntigaNova(IDEscola As Integer, Ano As Integer, UtilizadorLOG As String)

        ' Variaveis Gerais
        Dim strSQL, SQLLOG As String

#Region "Substitui no campo ContaPoc"

        ' Le o CSV com as contas antigas e novas
        Dim csv() As String = Split(EmbededResourceLoader.LoadEmbeddedText("MigracaoContasAntigasNovas.csv", System.Text.Encoding.Default), Chr(13) & Chr(10))
        Dim Lista As New List(Of DTOAntigoNovo)
        ' The returned object supplies the entries table name (_NomeTabela) and the prefix put in
        ' front of every column name (_NomeTabelaPCampos). All SQL in this method is built from
        ' these two values.
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(0)
        ' The loop stops one short of UBound, so the last element produced by the split (the text
        ' after the final CRLF) is not visited.
        For i As Integer = 0 To UBound(csv) - 1

            If Trim(csv(i)) = "" Then
                Continue For
            End If
            ' Each CSV line is expected to have at least four semicolon-separated fields: old
            ' account, new account, old classification and new classification.
            Dim ctt() As String = Split(csv(i), ";")

            'Faz a limpeza das apostrofes no texto
            Dim ContaAntiga As String = Replace(ctt(0), "'", "")
            Dim ContaNova As String = Replace(ctt(1), "'", "")
            Dim ClassifAntiga As String = Replace(ctt(2), "'", "")
            Dim ClassifNova As String = Replace(ctt(3), "'", "")

            ' The list keeps every row, including duplicates. The lookup further down takes the
            ' first entry whose old account matches.
            Lista.Add(New DTOAntigoNovo(ContaAntiga, ContaNova, ClassifAntiga, ClassifNova))

        Next

        ' Only the first three characters of each old account are kept. They feed the SQL IN
        ' filter, which narrows the rows read from the database; the exact match is done later in
        ' code.
        Dim ContasAntigas As List(Of String) = Lista.Select(Function(x) Left(x._ContaAntiga, 3)).Distinct().ToList()

        ' SQL Para update de contas
        Dim SQLUPDATE As String = "UPDATE " & TabLanc._NomeTabela & " SET " & TabLanc._NomeTabelaPCampos & "ContaPOC = '{0}', " & TabLanc._NomeTabelaPCampos & "ModifiedOn = GETDATE(), " & TabLanc._NomeTabelaPCampos & "ModifiedBy = '{1}' WHERE (" & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC = {2}); "
        ' SQL Para insert Log
        Dim SQLLog_INSERT As String = "INSERT INTO " & DALContab.Tables.D_LOG & " (AnoEconomico, TipoLOG, RegistoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' {3} appears twice so the same escaped user name fills both CreatedBy and ModifiedBy.
        SQLLog_INSERT &= "VALUES ({0}, '{1}', '{2}', GETDATE(), '{3}', GETDATE(), '{3}'); "

        ' Monta o sql de update do lançamento e log
        Dim StringUpdate As StringBuilder = New StringBuilder()
        Dim StringLog As StringBuilder = New StringBuilder()
        Dim cont As Integer = 0
        ' The user name is placed inside SQL string literals by FormatWith rather than passed as a
        ' parameter, so single quotes are doubled to keep the statement well formed.
        Dim UtilizadorSQL As String = Replace(UtilizadorLOG, "'", "''")

        ' SQL Inicio
        strSQL = "SELECT " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabLanc._NomeTabelaPCampos & "ContaPOC, " & TabLanc._NomeTabelaPCampos & "QualifiedName, "
        strSQL &= "REPLACE(CASE WHEN (CHARINDEX('#', " & TabLanc._NomeTabelaPCampos & "ContaPOC, 0) > 0) THEN LEFT(" & TabLanc._NomeTabelaPCampos & "ContaPOC, CHARINDEX('#', " & TabLanc._NomeTabelaPCampos & "ContaPOC, 0) - 1) ELSE " & TabLanc._NomeTabelaPCampos & "ContaPOC END, '.', '') AS ContaAnalisar "
        strSQL &= "FROM " & TabLanc._NomeTabela & " "
        strSQL &= "WHERE (" & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola) "
        ' The prefix test strips dots before taking three characters, matching the way the CSV
        ' prefixes were taken. An entry with "6.2.1" and one with "621" both give "621".
        strSQL &= "AND (LEFT(REPLACE(" & TabLanc._NomeTabelaPCampos & "ContaPOC, '.', ''),3) IN " & UtilService.BuildIN(ContasAntigas) & ")"

        ' Year and school go in as parameters; the IN list is already built into the SQL text.
        Dim dt_Contas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))
        For Each dr As DataRow In dt_Contas.Rows

            ' Try returns the given default when the column cannot be read, so a zero key or an
            ' empty account passes through without an exception.
            Dim PK_Lanc As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim c_Poc As String = dr.Try("ContaPoc", "")
            Dim ContaAtual As String = dr.Try("ContaAnalisar", "")

            ' Deteta a conta antiga no lancamento pode ter # se for lançamento de pagamento
            Dim DTOConta As DTOAntigoNovo = Lista.FirstOrDefault(Function(x) x._ContaAntiga = ContaAtual)
            If DTOConta Is Nothing Then
                Continue For
            Else

                ' substitui as contas
                Dim NovaContaPoc As String = ""
                If c_Poc.Contains("#") Then
                    csv = Split(c_Poc, "#")
                    NovaContaPoc = Replace(Replace(csv(0), ".", ""), ContaAtual, DTOConta._ContaNova) & "#" & csv(1)
                Else
                    ' Without a '#', the replacement runs on the stored text as it is, including
                    ' any dots.
                    NovaContaPoc = Replace(c_Poc, ContaAtual, DTOConta._ContaNova)
                End If

                ' Muda a classif
                If Trim(DTOConta._ClassifNova) <> "" Then
                    ' The classification swap is a plain text replace on the whole new account
                    ' string, applied only when the CSV gives a non-blank new classification.
                    NovaContaPoc = Replace(NovaContaPoc, DTOConta._ClassifAntiga, DTOConta._ClassifNova)
                End If

                Dim ContaSQL As String = Replace(NovaContaPoc, "'", "''")
                ' The log text carries the key, the old value and the new value; its apostrophes
                ' are doubled because it too goes inside a SQL literal.
                Dim RegistoSQL As String = Replace("Alterou PK:" & PK_Lanc & "; ContaAntiga:" & c_Poc & "; ContaNova:" & NovaContaPoc & "", "'", "''")

                ' Statements are flushed in batches: when 5000 are pending, both buffers are
                ' executed, then fresh buffers start with the current row. With 12,001 matching
                ' rows, flushes happen on rows 5,001 and 10,001, each sending 5000 statements, and
                ' the last 2,001 are sent after the loop.
                If cont = 5000 Then
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StringUpdate.ToString, SQL.EmptyParam)
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StringLog.ToString, SQL.EmptyParam)
                    cont = 0
                    StringUpdate = New StringBuilder()
                    StringLog = New StringBuilder()
                    StringUpdate.Append(SQLUPDATE.FormatWith(ContaSQL, UtilizadorSQL, PK_Lanc))
                    StringLog.Append(SQLLog_INSERT.FormatWith(Ano, "MIGRACAO SNC V1", RegistoSQL, UtilizadorSQL))
                Else
                    StringUpdate.Append(SQLUPDATE.FormatWith(ContaSQL, UtilizadorSQL, PK_Lanc))
                    StringLog.Append(SQLLog_INSERT.FormatWith(Ano, "MIGRACAO SNC V1", RegistoSQL, UtilizadorSQL))
                End If

                ' cont counts the statements in the current buffer; after a flush it becomes 1
                ' because the current row was already placed in the new buffer.
                cont += 1

            End If

        Next

        ' Atualiza o lancamento
        If StringUpdate.Length > 0 Then
            ' The updates are sent before the log inserts, in two separate calls, for both the
            ' final partial batch and the full batches.
            SQL.X(SubsonicProviderHelpers.Contabilidade, StringUpdate.ToString, SQL.EmptyParam)
        End If
        If StringLog.Length > 0 Then
            SQL.X(SubsonicProviderHelpers.Contabilidade, StringLog.ToString, SQL.EmptyParam)
        End If

#End Region

#Region "Lancamentos Poc ContaPoc = 0715 com Fonte Financiamento diferente da Rubrica"

        ' This instance writes the per-row log entries for the 0715 and 0725 steps that follow.
        Dim UtilServ As New UtilService

        strSQL = "SELECT " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabLanc._NomeTabelaPCampos & "ContaPOC, " & TabLanc._NomeTabelaPCampos & "ValorDebito, " & TabLanc._NomeTabelaPCampos & "ValorCredito, "
        strSQL &= TabLanc._NomeTabelaPCampos & "FK_FolhaCofre, " & TabLanc._NomeTabelaPCampos & "FK_ReqFundosMaterial "
        strSQL &= "FROM " & TabLanc._NomeTabela & " "
        ' Only entries whose account is exactly '0715' and whose type code is FCREQMATE are read.
        ' Entries already converted to a seven-digit 0715xxx account are not selected again.
        strSQL &= "WHERE (" & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & TabLanc._NomeTabelaPCampos & "ContaPOC = '0715') AND (" & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCREQMATE') AND (" & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola) "

        dt_Contas = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))
        ' The guard keeps the funding query from being built with empty IN lists when the school
        ' has no such entries.
        If dt_Contas.Rows.Count > 0 Then

            ' The distinct safe-cash sheet keys and material fund request keys bound the single
            ' funding query below, so it runs once instead of once per entry.
            Dim FolhasCofre As List(Of Integer) = CType(dt_Contas.Distinct("FK_FolhaCofre"), IEnumerable(Of Integer)).ToList()
            Dim ReqMat As List(Of Integer) = CType(dt_Contas.Distinct("FK_ReqFundosMaterial"), IEnumerable(Of Integer)).ToList()

#Region "Procurar fonte financiamento correcta"

            Dim SqlCentral As String = ""

            SqlCentral = "SELECT D_FonteFinanciamento.NumFonteFinanciamento, M_FolhaCofreEntradaReqFundos.ValorRecebido, M_FolhaCofreEntrada.FK_FolhaCofre, M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade "
            SqlCentral &= "FROM M_RequisicaoFundosRubricas INNER JOIN "
            SqlCentral &= "M_FolhaCofreEntrada INNER JOIN "
            SqlCentral &= "M_FolhaCofreEntradaReqFundos ON M_FolhaCofreEntrada.PK_FolhaCofreEntrada = M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntrada ON "
            SqlCentral &= "M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubrica = M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValor INNER JOIN "
            SqlCentral &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            SqlCentral &= "WHERE (M_FolhaCofreEntrada.FK_FolhaCofre IN " & UtilService.BuildIN(FolhasCofre) & ") AND (M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade IN " & UtilService.BuildIN(ReqMat) & ") "

            ' The result holds every funding source and received amount for the listed sheets and
            ' requests. Each entry then filters it in memory.
            Dim dt_LancAgregado As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlCentral, SQL.EmptyParam)

#End Region

            For Each Lanc As DataRow In dt_Contas.Rows

                Dim PK_Lanc As Integer = Lanc.Try("PK_LancamentoPOC", 0)
                Dim c_Poc As String = Lanc.Try("ContaPOC", "")
                Dim NewContaPouc As String = c_Poc
                ' An entry's amount is its debit, or its credit when the debit is zero, so it can
                ' be compared with the received amount of a funding line.
                Dim ValorDeb As Double = Lanc.Try("ValorDebito", 0.0)
                If ValorDeb = 0 Then
                    ValorDeb = Lanc.Try("ValorCredito", 0.0)
                End If
                Dim FkFolhaCofre As Integer = Lanc.Try("FK_FolhaCofre", 0)
                Dim FkRfundosMat As Integer = Lanc.Try("FK_ReqFundosMaterial", 0)

                ' Define a ff padrão
                Dim NumFonteF As String = FFService.GetFF_123(Ano)
                ' The filter pairs the entry's sheet and request keys. A row for the same sheet
                ' but another request is not considered.
                Dim drshash() As DataRow = dt_LancAgregado.Select("FK_FolhaCofre = " & FkFolhaCofre & " AND FK_RequisicaoFundosContabilidade = " & FkRfundosMat & "")

                For Each ff As DataRow In drshash
                    Dim Valor As Double = ff.Try("ValorRecebido", 0.0)
                    Dim TesteFF As String = ff.Try("NumFonteFinanciamento", "0")

                    ' The first funding line whose received amount equals the entry amount
                    ' exactly, and whose number is not "0", decides the source. Lines of the same
                    ' sheet with other amounts are ignored.
                    If (Valor = ValorDeb) AndAlso TesteFF <> "0" Then
                        NumFonteF = TesteFF
                        Exit For
                    End If
                Next

                ' Vai ver qual a Ff associada
                Dim Compara As String = Left(NumFonteF, 3)
                If Compara = FFService.GetFF_119(Ano) Then
                    NewContaPouc = "0715119"
                ElseIf Compara = FFService.GetFF_123(Ano) Then
                    NewContaPouc = "0715123"
                ElseIf Compara = FFService.GetFF_129(Ano) Then
                    NewContaPouc = "0715129"
                ElseIf Compara = FFService.GetFF_243(Ano) Then
                    NewContaPouc = "0715243"
                ElseIf Compara = FFService.GetFF_282(Ano) Then
                    NewContaPouc = "0715282"
                End If

                ' Atualiza se necessário
                If c_Poc <> NewContaPouc Then
                    SaveInGetFromTableLancPocService.SaveLancPoc_Conta(Ano, PK_Lanc, NewContaPouc, UtilizadorLOG)
                    UtilServ.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - 0715", "Atualizou PK:" & PK_Lanc & "; De:" & c_Poc & "; Para:" & NewContaPouc & "", Nothing, UtilizadorLOG)
                End If

            Next

        End If


#End Region

#Region "Lancamentos Poc ContaPoc = Todas 725 com Fonte Financiamento diferente da Rubrica"

        ' The right outer join keeps every 0725 entry of the school and year, even when no
        ' safe-cash sheet chain or funding source is found for it. The link goes through the
        ' sheet's FK_FolhaCofreInicial, so guides of related sheets are reached from the initial
        ' sheet key stored on the entry.
        strSQL = "SELECT " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabLanc._NomeTabelaPCampos & "ContaPOC, D_FonteFinanciamento.NumFonteFinanciamento "
        strSQL &= "FROM M_FolhaCofre INNER JOIN "
        strSQL &= "G_GuiaCompRec INNER JOIN "
        strSQL &= "M_FolhaCofreGuia ON G_GuiaCompRec.PK_GuiaCompRec = M_FolhaCofreGuia.FK_Guia ON "
        strSQL &= "M_FolhaCofre.PK_FolhaCofre = M_FolhaCofreGuia.FK_FolhaCofre INNER JOIN "
        strSQL &= "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento RIGHT OUTER JOIN "
        strSQL &= TabLanc._NomeTabela & " ON M_FolhaCofre.FK_FolhaCofreInicial = " & TabLanc._NomeTabelaPCampos & "FK_FolhaCofre "
        strSQL &= "WHERE (" & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & TabLanc._NomeTabelaPCampos & "ContaPOC = '0725') AND (" & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola)"

        ' One entry can come back on several rows when the sheet has several guides. Each row is
        ' handled separately, using the account read in that row.
        dt_Contas = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))

        For Each Lanc As DataRow In dt_Contas.Rows

            Dim PK_Lanc As Integer = Lanc.Try("PK_LancamentoPOC", 0)
            Dim c_Poc As String = Lanc.Try("ContaPOC", "")
            Dim NewContaPouc As String = c_Poc
            Dim NumFonteF As String = Lanc.Try("NumFonteFinanciamento", "0")

            ' Rows where the joins found no source give "0" here and are classified under the
            ' year's 123 source, the same default used for 0715.
            If NumFonteF = "0" Then
                NumFonteF = FFService.GetFF_123(Ano)
            End If

            ' Vai ver qual a Ff associada
            Dim Compara As String = Left(NumFonteF, 3)
            If Compara = FFService.GetFF_119(Ano) Then
                NewContaPouc = "0725119"
            ElseIf Compara = FFService.GetFF_123(Ano) Then
                NewContaPouc = "0725123"
            ElseIf Compara = FFService.GetFF_129(Ano) Then
                NewContaPouc = "0725129"
            ElseIf Compara = FFService.GetFF_243(Ano) Then
                NewContaPouc = "0725243"
            ElseIf Compara = FFService.GetFF_282(Ano) Then
                NewContaPouc = "0725282"
            End If

            ' Atualiza se necessário
            If c_Poc <> NewContaPouc Then
                SaveInGetFromTableLancPocService.SaveLancPoc_Conta(Ano, PK_Lanc, NewContaPouc, UtilizadorLOG)
                UtilServ.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - 0725", "Atualizou PK:" & PK_Lanc & "; De:" & c_Poc & "; Para:" & NewContaPouc & "", Nothing, UtilizadorLOG)
            End If

        Next

#End Region

    End Sub

#End Region

#Region "ClassificacoesEconomicas"

    ''' <summary>
    ''' Atualiza Classificações Economicas que tinham códigos com letras
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Private Sub AtualizaClassificacaoEconomica(IDEscola As Integer, Ano As Integer, UtilizadorLOG As String)

        ' The old classification is 02.02.15.00.00 and the new one is 02.02.15B.B0.00. A zero key
        ' means the lookup found no row.
        Dim service As New ClassificacaoEconomicaService()
        Dim PKClassif As Integer = service.GetPKClassificacaoEconomica("02", "02", "15", "00", "00")
        Dim PKClassifB0 As Integer = service.GetPKClassificacaoEconomica("02", "02", "15B", "B0", "00")

        ' If either classification is missing for this database, the step is skipped entirely
        ' rather than moving records to or from a key of 0.
        If PKClassif = 0 OrElse PKClassifB0 = 0 Then
            Return
        End If

        ' Atualiza Classificacao
        AtualizaClassificacaoEconomica(IDEscola, Ano, PKClassif, PKClassifB0, "02.02.15B", UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Atualiza Classificações Economicas que tinham códigos com letras
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <param name="FKClassifAntiga"></param>
    ''' <param name="FKClassifNova"></param>
    ''' <param name="ClassifNova"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Private Sub AtualizaClassificacaoEconomica(IDEscola As Integer, Ano As Integer, FKClassifAntiga As Integer, FKClassifNova As Integer, ClassifNova As String, UtilizadorLOG As String)
        ' Moves every needs-list value and every charge of the school and year from one
        ' classification key to another. It then does the same in the ASE database when its tables
        ' are present. Each record is loaded by key, changed and saved through SubSonic, so the
        ' DAL's own save logic and audit fields apply, and each save is followed by a log row.
        Dim strSQL As String = ""
        Dim dt As New DataTable()
        Dim UtilServiceCont As New UtilService()

        ' Atualiza tabela de relação de necessidades
        strSQL = "SELECT " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_RelacaoNecessidadesValores & " INNER JOIN "
        strSQL &= DALContab.Tables.M_RelacaoNecessidades & " ON " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " "
        strSQL &= "WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @Ano) AND "
        strSQL &= "(" & M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassifAntiga) "

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FKClassifAntiga", FKClassifAntiga))

        For Each dr As DataRow In dt.Rows
            Dim PKRelValor As Integer = dr.Try("PK_RelacaoNecessidadesValor", 0)
            Dim NumRel As Integer = dr.Try("NumeroRelacao", 0)

            ' Only the classification key is changed; the other columns keep the values loaded
            ' from the database.
            Dim SubSonic As New DALContab.M_RelacaoNecessidadesValores(PKRelValor)
            SubSonic.FK_ClassificacaoEconomica = FKClassifNova
            SubSonic.Save(UtilizadorLOG)
            UtilServiceCont.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - REL. NEC.", "Atualizou Rel. Num.:" & NumRel & "; PKRelValor:" & PKRelValor & "; De:" & FKClassifAntiga & "; Para:" & FKClassifNova & "", Nothing, UtilizadorLOG)
        Next

        ' Atualiza tabela dos encargos
        strSQL = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & ", " & M_Encargo.NumeroRequisicaoColumn.QualifiedName & ", " & M_Encargo.NumeroRDFColumn.QualifiedName & ", " & M_Encargo.NumeroCompromissoColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_Encargo & " "
        strSQL &= "WHERE (" & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassifAntiga) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("FKClassifAntiga", FKClassifAntiga), SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

        For Each dr As DataRow In dt.Rows
            Dim PKEnc As Integer = dr.Try("PK_Encargo", 0)
            Dim NumReq As Integer = dr.Try("NumeroRequisicao", 0)
            Dim NumRDF As Integer = dr.Try("NumeroRDF", 0)
            Dim NumComp As Integer = dr.Try("NumeroCompromisso", 0)

            Dim SubSonic As New DALContab.M_Encargo(PKEnc)
            SubSonic.FK_ClassificacaoEconomica = FKClassifNova
            SubSonic.Save(UtilizadorLOG)
            UtilServiceCont.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - ENCARGOS", "Atualizou NumReq:" & NumReq & "; NumRDF:" & NumRDF & "; NumComp:" & NumComp & "; PKEnc:" & PKEnc & "; De:" & FKClassifAntiga & "; Para:" & FKClassifNova & "", Nothing, UtilizadorLOG)
        Next

        ' As tabelas seguintes vão mudar o campo cl_economica usado no ASE.

        Dim existeTabelasAse As Boolean = False
        Try
            ' Testa se a primeira tabela ASE existe
            Dim encargoAse = New InovarDal.DALSASE.Encargo(1)
            existeTabelasAse = True
        Catch ex As Exception
            existeTabelasAse = False
        End Try

        If Not existeTabelasAse Then
            ' Termina código pois não tem objectos ASE.
            Return
        End If


        ' Atualiza tabela de relação de necessidades
        strSQL = "SELECT " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
        strSQL &= "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidade & " "
        strSQL &= "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & InovarDal.DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @Ano) AND "
        strSQL &= "(" & InovarDal.DALSASE.RelacaoNecessidade.Fk_ClEconomicaColumn.QualifiedName & " = @FKClassifAntiga) "

        ' These queries use the InovarAse provider, a different connection from the one used for
        ' the accounting tables above, though the log rows still go through the same UtilService.
        dt = SQL.Q(SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FKClassifAntiga", FKClassifAntiga))

        For Each dr As DataRow In dt.Rows
            Dim RelNec As Integer = dr.Try("Pk_RelacaoNecessidade", 0)
            Dim NumRel As Integer = dr.Try("Numero", 0)

            Dim SubSonic = New InovarDal.DALSASE.RelacaoNecessidade(RelNec)
            SubSonic.Fk_ClEconomica = FKClassifNova
            ' ASE rows keep both the key and the text code, so both are set to keep them
            ' consistent.
            SubSonic.ClEconomica = ClassifNova
            SubSonic.Save(UtilizadorLOG)
            UtilServiceCont.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - REL. NEC. ASE", "Atualizou Rel. Num.:" & NumRel & "; PKRel:" & RelNec & "; De:" & FKClassifAntiga & "; Para:" & FKClassifNova & "", Nothing, UtilizadorLOG)
        Next

        ' Atualiza tabela dos encargos
        strSQL = "SELECT " & InovarDal.DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & InovarDal.DALSASE.Encargo.NumeroRequisicaoColumn.QualifiedName & ", " & InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & InovarDal.DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName & " "
        strSQL &= "FROM " & InovarDal.DALSASE.Tables.Encargo & " "
        strSQL &= "WHERE (" & InovarDal.DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " = @FKClassifAntiga) AND (" & InovarDal.DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & InovarDal.DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "

        dt = SQL.Q(SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter("FKClassifAntiga", FKClassifAntiga), SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

        For Each dr As DataRow In dt.Rows
            Dim PKEnc As Integer = dr.Try("PK_Encargo", 0)
            Dim NumReq As Integer = dr.Try("NumeroRequisicao", 0)
            Dim NumRDF As Integer = dr.Try("NumeroRDF", 0)
            Dim NumComp As Integer = dr.Try("NumeroDeCompromisso", 0)

            Dim SubSonic = New InovarDal.DALSASE.Encargo(PKEnc)
            SubSonic.Fk_ClEconomica = FKClassifNova
            SubSonic.ClEconomica = ClassifNova
            SubSonic.Save(UtilizadorLOG)
            UtilServiceCont.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - ENCARGOS ASE", "Atualizou NumReq:" & NumReq & "; NumRDF:" & NumRDF & "; NumComp:" & NumComp & "; PKEnc:" & PKEnc & "; De:" & FKClassifAntiga & "; Para:" & FKClassifNova & "", Nothing, UtilizadorLOG)
        Next

    End Sub

#End Region

#Region "Inserir novo PlanoSNC V1"

    ''' <summary>
    ''' Insere o novo plano contas
    ''' </summary>
    ''' <param name="Ano"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub InsereNovoPlano(Ano As Integer, UtilizadorLOG As String)

        ' The query only checks that the year is configured in D_AnoEconomico; GROUP BY collapses
        ' duplicates, and the keys themselves are not used.
        Dim strSQL As String = "SELECT PK_AnoEconomico FROM D_AnoEconomico WHERE (Ano = @Ano) GROUP BY PK_AnoEconomico "
        Dim dt_AnoEconomicos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano))
        ' For a year unknown to D_AnoEconomico nothing is deleted or inserted.
        If dt_AnoEconomicos.Rows.Count = 0 Then
            Return
        End If

        Dim UtilService As New UtilService()
        ' The log row is written before the delete, so it exists even if the delete or the
        ' reinsert fails.
        UtilService.SaveRegistoLOG(Ano, "MIGRACAO SNC V1 - APAGOU PLANO CONTAS " & Ano & "", "MIGRACAO SNC V1", Nothing, UtilizadorLOG)

        ' The delete filters only by calendar year and the school-change flag, so it is not
        ' limited to the school passed to StartMigracao_V1. Rows with AlteracaoEscola set to a
        ' non-zero value are kept; a NULL flag counts as 0 and the row is removed.
        strSQL = "DELETE FROM " & DALContab.Tables.D_ContasPOC & " WHERE (AnoCivil = @Ano) AND (ISNULL(AlteracaoEscola,0) = 0)"
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano))

        Dim ContasService As New ContasSNCService()
        ' The chart is rebuilt from the service's own source for this year after the delete; the
        ' literal arguments are passed through to ContasSNCService as they stand.
        ContasService.InsertPlanoContasSNCBaseDados(1, Ano, False, UtilizadorLOG, Nothing, 5000)

    End Sub

#End Region

#Region "Anula_OrcDespesa_020215"

    ''' <summary>
    ''' Cancels every expense budget line of the school and year classified under 02.02.15 and then
    ''' sets its amount to zero, using OrcamentoService for the cancellation.
    ''' </summary>
    Private Sub AnulaOrcDespesa020215(IDEscola As Integer, Ano As Integer, UtilizadorLOG As String)

        Dim ServiceOrc As New OrcamentoService()

        Dim strSQL As String = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.Valor, D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
        strSQL &= "FROM E_Orcamento INNER JOIN "
        strSQL &= "E_OrcamentoValores ON E_Orcamento.PK_Orcamento = E_OrcamentoValores.FK_Orcamento INNER JOIN "
        strSQL &= "D_ClassificacaoEconomica ON E_OrcamentoValores.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
        strSQL &= "WHERE (E_Orcamento.FK_Escola = @IDEscola) AND (E_Orcamento.AnoEconomico = @Ano) AND (D_ClassificacaoEconomica.Classif1 = '02') AND "
        ' Classif3 is compared with '15' exactly, so lines already moved to 15B are not selected,
        ' while every Classif4 and Classif5 under 02.02.15 is.
        strSQL &= "(D_ClassificacaoEconomica.Classif2 = '02') AND (D_ClassificacaoEconomica.Classif3 = '15') "

        Dim dt_OrcEsc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))
        For Each OrcDesp As DataRow In dt_OrcEsc.Rows

            Dim PK_OrcamentoValor As Integer = OrcDesp.Try("PK_OrcamentoValor", 0)
            Dim PK_ClassifEconomica As Integer = OrcDesp.Try("PK_ClassificacaoEconomica", 0)
            Dim min As Double = OrcDesp.Try("Valor", 0)

            ' Anula o lancamento
            Dim OD_Lanc As String = "OD_" & PK_OrcamentoValor.ToString()
            ' The cancellation date is today, except when the migration year is the current year,
            ' in which case it becomes 31 December of that year.
            Dim dataCut As Date = Date.Today
            If dataCut.Year = Ano Then
                dataCut = New Date(Ano, 12, 31)
            End If
            ServiceOrc.AnularLancamentosOrcDespDaClassificacao(IDEscola, Ano, PK_OrcamentoValor, OD_Lanc, UtilizadorLOG, dataCut)

            ' Coloca valor a 0
            If min <> 0 Then
                Dim SubSonic = New DALContab.E_OrcamentoValores(PK_OrcamentoValor)
                SubSonic.Valor = 0
                SubSonic.Save(UtilizadorLOG)
            End If

        Next ' Próximo orçamento

    End Sub

#End Region

End Class
End Namespace
