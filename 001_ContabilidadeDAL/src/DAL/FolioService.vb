' Reads and writes folio records for a school and economic year, together with each folio's
' monthly duodecimo rows, the advance rows under each month and a separate typed duodecimo list.
' List queries join each folio to its activity, funding source and cash column, and then filter
' the rows in memory. SaveFolio is the single write path for folios: for a new folio it also
' copies twelve month rows from the folio-0 template, and it always finishes with the
' OrcamentoService check. DeleteFolio does no dependency check of its own, so CheckPodeApagarFolio
' is the separate gate that reports whether anything still references a folio. Lookup methods
' signal "not found" with 0, "0", an empty string or Nothing rather than throwing.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL

''' <summary>
''' The class holds no fields, so each call is independent and creates any helper services it needs
''' locally.
''' </summary>
Public Class FolioService

    ''' <summary>
    ''' Returns (True, "") when the folio can be deleted; otherwise it returns False with the
    ''' message for the first dependent found. The checks run in this order: compromissos, relações
    ''' de necessidades, the two ASE tables and the budget table. Each check stops at the first hit,
    ''' so the caller only ever sees one reason.
    ''' </summary>
    Public Function CheckPodeApagarFolio(ByVal IDFolio As Integer) As Tuple(Of Boolean, String)
        ' Zero is the key SaveFolio treats as "not yet inserted", so nothing can reference it and
        ' no query is run.
        If IDFolio = 0 Then
            Return Tuple.Create(True, "")
        End If

        Dim ds As DataSet

        'Verifica se existem Compromissos associados
        ds = DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema).Where(M_Encargo.Columns.FK_Folio).IsEqualTo(IDFolio).And(M_Encargo.Columns.FK_Escola).IsGreaterThan(0).ExecuteDataSet
        ' Only encargos whose FK_Escola is greater than 0 block deletion; rows with a zero or null
        ' school key are ignored by the IsGreaterThan filter.
        If ds.Tables(0).Rows.Count > 0 Then
            Return Tuple.Create(False, "Existem compromissos associados")
        End If

        'Verifica se existem Relações de Necessidades associadas
        ds = DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).From(M_RelacaoNecessidades.Schema).
            InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).
            Where(M_RelacaoNecessidadesValores.Columns.FK_Folio).IsEqualTo(IDFolio).And(M_RelacaoNecessidades.Columns.FK_Escola).IsGreaterThan(0).ExecuteDataSet
        ' The folio link lives on the values table, so a relação blocks deletion if any of its
        ' value rows points at this folio; several matching value rows only add rows, and only the
        ' count matters.
        If ds.Tables(0).Rows.Count > 0 Then
            Return Tuple.Create(False, "Existem relações de necessidades associadas")
        End If

        'Verifica se existem Compromissos/Relações de Necessidades associadas (ASE)
        Try
            ' The column/value constructor loads the first row where Fk_Folio equals IDFolio;
            ' IsNew being False means such a row exists.
            Dim check1 As New InovarDal.DALSASE.Encargo(InovarDal.DALSASE.Encargo.Columns.Fk_Folio, IDFolio)
            If check1.IsNew = False Then
                Return Tuple.Create(False, "Existem compromissos associados (ASE)")
            End If
            Dim check2 As New InovarDal.DALSASE.RelacaoNecessidade(InovarDal.DALSASE.RelacaoNecessidade.Columns.Fk_Folio, IDFolio)
            ' Reached only when no ASE encargo matched; an exception from either lookup falls into
            ' the empty Catch, skips both ASE checks and lets the method continue to the budget
            ' check.
            If check2.IsNew = False Then
                Return Tuple.Create(False, "Existem relações de necessidades associadas (ASE)")
            End If
        Catch ex As Exception
            'Tabelas T_Encargo/T_RelacaoNecessidades não existem!
        End Try

        'Verifica se existem Orçamentos de Despesas associados (BETA)
        Dim folio As New D_Folio(IDFolio)
        If folio.AnoEconomico >= 2016 Then 'Nota: Não é preciso verificar estas tabelas BETA dos anos anteriores (até 2015)
            ' The folio loaded just above supplies AnoEconomico; the E_Orcamento lookup works the
            ' same way as the ASE ones, and any loaded row blocks deletion.
            Dim check As New E_Orcamento(E_Orcamento.Columns.Fk_Folio, IDFolio)
            If check.IsNew = False Then
                Return Tuple.Create(False, "Existem Orçamentos de Despesas associados")
            End If
        End If

        ' No dependent was found in any of the checked tables.
        Return Tuple.Create(True, "")
    End Function


    ''' <summary>
    ''' Writes an audit log entry, then removes the folio's advance rows, month rows, typed
    ''' duodecimos and finally the folio row. The log is written only when the folio record actually
    ''' loads. The deletes run for any non-zero ID, even when no folio was found.
    ''' </summary>
    Public Sub DeleteFolio(ByVal IDFolio As Integer, ByVal LogUtilizadorIP As String)
        If IDFolio <> 0 Then
            Dim folio As New D_Folio(IDFolio)
            If folio.IsNew = False Then
                Dim utilsrv As New UtilService

                'Ir buscar Rubrica Cont
                Dim fkRubricaCont As Integer = 0
                ' The rubric key is nullable; it is read only when it has a value, and otherwise 0
                ' goes into the log note.
                If folio.FK_RubricaDaContabilidadeHasValue Then
                    fkRubricaCont = folio.FK_RubricaDaContabilidade
                End If

                ' Builds a single-line note such as "Apagou o Registo PK:15 TipoFolio:3 FKFF:7
                ' Ativ:2 Classif:06.02.03 Coluna:4 FKRubricaCont:0". The note is written before
                ' any delete, while these fields can still be read.
                Dim nota As String = "Apagou o Registo PK:" & CStr(IDFolio) & " TipoFolio:" & CStr(folio.TipoFolio) & " FKFF:" & CStr(folio.FK_FonteFinanciamento) & " Ativ:" & CStr(folio.FK_Atividade) & " Classif:" & folio.ClassificacaoEconomica & " Coluna:" & CStr(folio.FK_ColunaCaixa) & " FKRubricaCont:" & CStr(fkRubricaCont) & ""
                utilsrv.SaveRegistoLOG(folio.AnoEconomico, "APAGOU Fólio", nota, Nothing, LogUtilizadorIP)
            End If
        End If

        ' Second guard, separate from the logging block, so that an ID of 0 never reaches the bulk
        ' deletes below.
        If IDFolio = 0 Then Exit Sub

        'Apagar Duodecimos
        Dim dsMeses As DataSet = DB.Select().From(D_FolioDuodecimosDiscriminacao.Schema).Where(D_FolioDuodecimosDiscriminacao.Columns.FK_Folio).IsEqualTo(IDFolio).ExecuteDataSet
        ' The month keys are read into dsMeses before anything is deleted, so each month's advance
        ' rows can still be found by their FK_FolioDuodecimoDiscriminacao.
        For Each rowMes As DataRow In dsMeses.Tables(0).Rows
            SubSonic.ActiveRecord(Of D_FolioDuodecimoAntecipacao).Delete(D_FolioDuodecimoAntecipacao.Columns.FK_FolioDuodecimoDiscriminacao, DataRows.Try(rowMes, "PK_FolioDuodecimoDiscriminacao", 0))
        Next
        ' Order is children first: advances (above), then month rows and typed duodecimos by
        ' FK_Folio, and the folio row last by its primary key.
        SubSonic.ActiveRecord(Of D_FolioDuodecimosDiscriminacao).Delete(D_FolioDuodecimosDiscriminacao.Columns.FK_Folio, IDFolio)
        SubSonic.ActiveRecord(Of D_FolioDuodecimos).Delete(D_FolioDuodecimos.Columns.FK_Folio, IDFolio)
        SubSonic.ActiveRecord(Of D_Folio).Delete(IDFolio)
    End Sub


    ''' <summary>
    ''' Returns the stored month rows of a folio in NumMes order, each carrying its advances. When
    ''' none are stored, it returns twelve virtual months with key 0 and value 0. SaveFolio calls it
    ''' with IDFolio 0, so any rows stored under FK_Folio 0 act as the template for new folios.
    ''' </summary>
    Public Function GetFolioDuodecimosMeses(ByVal IDFolio As Integer, Optional ByVal Ano As Integer = 0) As List(Of DTOFolioDuodecimosMeses)
        Dim res As New List(Of DTOFolioDuodecimosMeses)
        Dim ds As DataSet = DB.Select().From(D_FolioDuodecimosDiscriminacao.Schema).Where(D_FolioDuodecimosDiscriminacao.Columns.FK_Folio).IsEqualTo(IDFolio).
            OrderAsc(D_FolioDuodecimosDiscriminacao.Columns.NumMes).ExecuteDataSet
        For Each row As DataRow In ds.Tables(0).Rows
            Dim dataDuodecimo As String = ""
            ' Both keys fall back to 0 if the column is missing or null; a 0 key then makes the
            ' advance lookup below read rows filed under key 0.
            Dim pkDiscrimin As Integer = DataRows.Try(row, "PK_FolioDuodecimoDiscriminacao", 0)
            Dim numMes As Integer = DataRows.Try(row, "NumMes", 0)
            ' The date travels as text: CStr formats the stored date with the current culture, and
            ' SaveFolioDuodecimoMes turns it back with UtilService.CDateMinha. An empty string
            ' means "no date".
            If row("Data") Is System.DBNull.Value = False Then
                dataDuodecimo = CStr(row("Data"))
            End If

            'Recolher Antecipações de Duodécimos
            Dim dtoAnt As List(Of DTOFolioDuodecimoAntecipacao) = GetFolioDuodecimosMesesAntecipacao(pkDiscrimin, numMes)

            res.Add(New DTOFolioDuodecimosMeses(pkDiscrimin, numMes, CStr(row("NomeMes")), DataRows.Try(Of Double)(row, "Valor", 0), dataDuodecimo, dtoAnt))
        Next

        ' Only runs when nothing is stored for this folio, so stored and virtual months are never
        ' mixed in one result.
        If res.Count = 0 Then 'Criar duodecimos virtuais
            For i = 1 To 12
                Dim dataDuodecimo As String = ""
                ' Builds a day-month-year string. For example, i = 3 gives "01-03-" followed by
                ' Ano, and i = 11 gives "01-11-" followed by Ano. With Ano = 0 the date stays
                ' empty.
                If Ano <> 0 Then dataDuodecimo = "01-" & (If(i < 10, "0", "")) & CStr(i) & "-" & CStr(Ano)

                'Recolher Antecipações de Duodécimos
                Dim dtoAnt As List(Of DTOFolioDuodecimoAntecipacao) = GetFolioDuodecimosMesesAntecipacao(0, i)

                ' Virtual months ask for advances under key 0, so they pick up any advance rows
                ' stored under FK 0; for later months with no such row, placeholders are created.
                res.Add(New DTOFolioDuodecimosMeses(0, i, UtilService.NomeDoMes(i), 0, dataDuodecimo, dtoAnt))
            Next
        End If

        Return res
    End Function

    ''' <summary>
    ''' For month Mes, returns one entry for each later month up to 12, filled from stored rows
    ''' where they exist and otherwise a placeholder with key 0. For example, Mes = 9 yields entries
    ''' for 10, 11 and 12. Mes = 0 yields twelve entries, and Mes above 12 yields none after the
    ''' query.
    ''' </summary>
    Public Function GetFolioDuodecimosMesesAntecipacao(ByVal IDFolioDuodecimo As Integer, ByVal Mes As Integer) As List(Of DTOFolioDuodecimoAntecipacao)
        Dim res As New List(Of DTOFolioDuodecimoAntecipacao)
        ' December has no later month to advance into, so it returns an empty list without
        ' querying.
        If Mes = 12 Then Return res

        Dim ds As DataSet = DB.Select().From(D_FolioDuodecimoAntecipacao.Schema).
            Where(D_FolioDuodecimoAntecipacao.Columns.FK_FolioDuodecimoDiscriminacao).IsEqualTo(IDFolioDuodecimo).
            OrderAsc(D_FolioDuodecimoAntecipacao.Columns.Mes).ExecuteDataSet
        Dim mesSeguinte As Integer = Mes + 1
        For i = mesSeguinte To 12
            ' DataTable.Select filters the already loaded rows by month; if two stored rows share
            ' a month, only the first one returned is used.
            Dim rowAnt() As DataRow = ds.Tables(0).Select("Mes = " & CStr(i) & "")
            If rowAnt.Count = 0 Then 'Duodécimo virtual (Não existe PK)
                ' Placeholder for a month with no stored advance: key 0, name from
                ' UtilService.NomeDoMes, value 0 and no observations.
                res.Add(New DTOFolioDuodecimoAntecipacao(0, i, UtilService.NomeDoMes(i), 0, ""))
            Else
                ' Nome, Observacoes and the value fall back to empty or 0 when null, so a stored
                ' row with blank fields still produces a complete DTO.
                res.Add(New DTOFolioDuodecimoAntecipacao(DataRows.Try(rowAnt(0), "PK_FolioDuodecimoAntecipacao", 0), DataRows.Try(rowAnt(0), "Mes", 0), DataRows.Try(Of String)(rowAnt(0), "Nome", ""), DataRows.Try(Of Double)(rowAnt(0), "ValorAntecipacao", 0), DataRows.Try(Of String)(rowAnt(0), "Observacoes", "")))
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Upserts one month row and then each of its advances. The constructor loads by
    ''' PK_FolioDuodecimoMes, so a key of 0 produces a new row, while an existing key overwrites
    ''' that row and re-assigns it to IDFolio.
    ''' </summary>
    Public Sub SaveFolioDuodecimoMes(ByVal dto As DTOFolioDuodecimosMeses, ByVal IDFolio As Integer, ByVal LogUtilizadorIP As String)
        Dim dbfolioDuoVal As New D_FolioDuodecimosDiscriminacao(dto.PK_FolioDuodecimoMes)
        dbfolioDuoVal.FK_Folio = IDFolio
        dbfolioDuoVal.NumMes = dto.Numero_Mes
        dbfolioDuoVal.NomeMes = dto.Nome_Mes
        dbfolioDuoVal.Valor = dto.Valor_Duodecimo
        ' An empty string clears the date column; any other text is parsed by
        ' UtilService.CDateMinha, the counterpart of the CStr formatting used when reading.
        If dto.Data_Duodecimo = "" Then
            dbfolioDuoVal.DataHasValue = False
        Else
            dbfolioDuoVal.Data = UtilService.CDateMinha(dto.Data_Duodecimo)
        End If
        ' The month row must be saved first, because a new row only gets its
        ' PK_FolioDuodecimoDiscriminacao after Save, and every advance below is linked to that
        ' key.
        dbfolioDuoVal.Save(LogUtilizadorIP)

        For Each dtoAnt In dto._AntecipacaoDuodecimos
            Dim folioDuoAnt As New D_FolioDuodecimoAntecipacao(dtoAnt._PKFolioDuodecimoAntecipacao)
            ' Every advance is pointed at this month row whatever row it came from, so template
            ' advances passed with key 0 are inserted as children of the new month.
            folioDuoAnt.FK_FolioDuodecimoDiscriminacao = dbfolioDuoVal.PK_FolioDuodecimoDiscriminacao
            folioDuoAnt.Mes = dtoAnt._NumeroMes
            folioDuoAnt.Nome = dtoAnt._NomeMes
            folioDuoAnt.ValorAntecipacao = dtoAnt._ValorAntecipacao
            folioDuoAnt.Observacoes = dtoAnt._Observacoes
            folioDuoAnt.Save(LogUtilizadorIP)
        Next
    End Sub

    ''' <summary>
    ''' Returns the typed duodecimo rows of a folio ordered by Tipo. Only Data has a DBNull check;
    ''' the key, type, description and value are converted directly.
    ''' </summary>
    Public Function GetFolioDuodecimos(ByVal IDFolio As Integer) As List(Of DTOFolioDuodecimos)
        Dim res As New List(Of DTOFolioDuodecimos)
        Dim ds As DataSet = DB.Select().From(D_FolioDuodecimos.Schema).Where(D_FolioDuodecimos.Columns.FK_Folio).IsEqualTo(IDFolio).
            OrderAsc(D_FolioDuodecimos.Columns.Tipo).ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim data As String = ""
            If row("Data") Is System.DBNull.Value = False Then
                data = CStr(row("Data"))
            End If
            res.Add(New DTOFolioDuodecimos(CInt(row("PK_FolioDuodecimo")), CInt(row("Tipo")), CStr(row("Descricao")), CDbl(row("Valor")), data))
        Next

        Return res
    End Function

    ''' <summary>
    ''' Upsert keyed on PK_FolioDuodecimo in the same way as the month save, with the same
    ''' empty-string rule for the date.
    ''' </summary>
    Public Sub SaveFolioDuodecimo(ByVal dto As DTOFolioDuodecimos, ByVal IDFolio As Integer, ByVal LogUtilizadorIP As String)
        Dim dbfolioDuo As New D_FolioDuodecimos(dto.PK_FolioDuodecimo)
        dbfolioDuo.FK_Folio = IDFolio
        dbfolioDuo.Tipo = dto.Tipo_Duodecimo
        dbfolioDuo.Descricao = dto.Descricao_Duodecimo
        dbfolioDuo.Valor = dto.Valor_Duodecimo
        If dto.Data_Duodecimo = "" Then
            dbfolioDuo.DataHasValue = False
        Else
            dbfolioDuo.Data = UtilService.CDateMinha(dto.Data_Duodecimo)
        End If
        dbfolioDuo.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Deletes one typed duodecimo row by its primary key; unlike the month delete, it writes no
    ''' audit log entry.
    ''' </summary>
    Public Sub DeleteFolioDuodecimo(ByVal IDFolioDuodecimo As Integer)
        SubSonic.ActiveRecord(Of D_FolioDuodecimos).Delete(IDFolioDuodecimo)
    End Sub

    ''' <summary>
    ''' Deletes one month row and its advances after logging them. It exits without logging when the
    ''' key does not load. The log is filed under the AnoEconomico passed in by the caller, not a
    ''' year read from the folio.
    ''' </summary>
    Public Sub DeleteMesDuodecimosFolio(ByVal PKFolioDuodecimosDiscriminacao As Integer, ByVal AnoEconomico As Integer, ByVal LogUtilizadorIP As String)
        Dim utilsrv As New UtilService
        Dim dbfolioDuo As New D_FolioDuodecimosDiscriminacao(PKFolioDuodecimosDiscriminacao)
        If dbfolioDuo.IsNew Then Exit Sub

        ' Note example: "Apagou o Registo PK:40 FK_Folio:15 Mes:3", built from the row loaded
        ' above before it is deleted.
        utilsrv.SaveRegistoLOG(AnoEconomico, "APAGOU MÊS FÓLIO DUODECIMOS", "Apagou o Registo PK:" & CStr(PKFolioDuodecimosDiscriminacao) & " FK_Folio:" & CStr(dbfolioDuo.FK_Folio) & " Mes:" & CStr(dbfolioDuo.NumMes) & "", Nothing, LogUtilizadorIP)

        'Apagar
        SubSonic.ActiveRecord(Of D_FolioDuodecimosDiscriminacao).Delete(PKFolioDuodecimosDiscriminacao)
        ' Advances are removed by FK_FolioDuodecimoDiscriminacao, using the key passed in rather
        ' than one read from the deleted row.
        SubSonic.ActiveRecord(Of D_FolioDuodecimoAntecipacao).Delete(D_FolioDuodecimoAntecipacao.Columns.FK_FolioDuodecimoDiscriminacao, PKFolioDuodecimosDiscriminacao)
    End Sub


    ''' <summary>
    ''' Lists the folios of one school and year ordered by TipoFolio. Activity and funding source
    ''' use left joins, so folios without them still come back with 0 and empty text. The cash
    ''' column is an inner join, so a folio without a matching cash column never appears.
    ''' </summary>
    Public Function GetFolios(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal TodosFolios As Boolean) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)
        ' Folio and funding source both have a Descricao column, so the funding source's is
        ' aliased to DescricaoFF; row("Descricao") below then refers to the folio's own
        ' description.
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .OrderAsc(D_Folio.Columns.TipoFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKFF As Integer = 0
            Dim descFF As String = ""
            Dim fkAtiv As Integer = 0
            Dim numAtiv As String = ""
            ' The left joins give DBNull for a missing activity or funding source, so each field
            ' keeps its 0 or "" default instead of failing in CInt or CStr.
            If row("PK_Atividade") Is System.DBNull.Value = False Then
                fkAtiv = CInt(row("PK_Atividade"))
            End If
            If row("NumAtividade") Is System.DBNull.Value = False Then
                numAtiv = CStr(row("NumAtividade"))
            End If
            If row("PK_FonteFinanciamento") Is System.DBNull.Value = False Then
                FKFF = CInt(row("PK_FonteFinanciamento"))
            End If
            If row("DescricaoFF") Is System.DBNull.Value = False Then
                descFF = CStr(row("DescricaoFF"))
            End If

            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)

            If (fkAtiv = 0 Or FKFF = 0) And TodosFolios = False Then
                'Não apresentas Folios Inválidos
            Else
                Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)
                ' The DTO argument order is key, type, description, classification, alinea,
                ' subalinea, activity key and number, funding key and description, cash column key
                ' and number, active, rubric and Programar Aproximar; all list methods in this
                ' class use this order.
                res.Add(New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), fkAtiv, numAtiv, FKFF, descFF, DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox))
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Same projection as the school/year overload, but selected by primary key with no validity
    ''' filter. An empty list returns at once, so no IN clause without values is ever built. The
    ''' rows come back in TipoFolio order, not in the order of LPKs, and keys that are not found are
    ''' simply absent.
    ''' </summary>
    Public Function GetFolios(ByVal LPKs As List(Of Integer)) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)
        If LPKs.Count = 0 Then Return res

        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.PK_Folio).In(LPKs) _
                .OrderAsc(D_Folio.Columns.TipoFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKFF As Integer = 0
            Dim descFF As String = ""
            Dim fkAtiv As Integer = 0
            Dim numAtiv As String = ""
            If row("PK_Atividade") Is System.DBNull.Value = False Then
                fkAtiv = CInt(row("PK_Atividade"))
            End If
            If row("NumAtividade") Is System.DBNull.Value = False Then
                numAtiv = CStr(row("NumAtividade"))
            End If
            If row("PK_FonteFinanciamento") Is System.DBNull.Value = False Then
                FKFF = CInt(row("PK_FonteFinanciamento"))
            End If
            If row("DescricaoFF") Is System.DBNull.Value = False Then
                descFF = CStr(row("DescricaoFF"))
            End If

            Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)

            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)

            res.Add(New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), fkAtiv, numAtiv, FKFF, descFF, DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox))
        Next

        Return res
    End Function


    Public Function GetFoliosSemAse(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal TodosFolios As Boolean) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .OrderAsc(D_Folio.Columns.TipoFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKFF As Integer = 0
            Dim descFF As String = ""
            Dim fkAtiv As Integer = 0
            Dim numAtiv As String = ""
            If row("PK_Atividade") Is System.DBNull.Value = False Then
                fkAtiv = CInt(row("PK_Atividade"))
            End If
            If row("NumAtividade") Is System.DBNull.Value = False Then
                numAtiv = CStr(row("NumAtividade"))
            End If
            If row("PK_FonteFinanciamento") Is System.DBNull.Value = False Then
                FKFF = CInt(row("PK_FonteFinanciamento"))
            End If
            If row("DescricaoFF") Is System.DBNull.Value = False Then
                descFF = CStr(row("DescricaoFF"))
            End If

            ' Skips incomplete folios before the code-list check, so they are excluded whatever
            ' their funding-source text is.
            If (fkAtiv = 0 Or FKFF = 0) And TodosFolios = False Then
                'Não apresentas Folios Inválidos
                Continue For
            End If

            Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)

            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)

            'Não apresentar estes Folios
            Dim listaFFtoHide As New List(Of String)
            ' The list depends only on Ano, so every row is tested against the same eight strings.
            ' Seven entries come from FFService with the given suffix; "242019" is a fixed
            ' literal.
            listaFFtoHide.Add(FFService.GetFF_119(Ano, ""))
            listaFFtoHide.Add(FFService.GetFF_123(Ano, "019"))
            listaFFtoHide.Add(FFService.GetFF_129(Ano, "019"))
            listaFFtoHide.Add("242019")
            listaFFtoHide.Add(FFService.GetFF_243(Ano, "019"))
            listaFFtoHide.Add(FFService.GetFF_288(Ano, "019"))
            listaFFtoHide.Add(FFService.GetFF_121(Ano, "019"))
            listaFFtoHide.Add(FFService.GetFF_113(Ano, ""))
            ' The match is an exact string comparison against the funding-source description from
            ' the join, not against its key.
            If listaFFtoHide.Contains(descFF) And TodosFolios = False Then
                'Folio não permitido
                Continue For
            End If

            res.Add(New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), fkAtiv, numAtiv, FKFF, descFF, DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox))
        Next

        Return res
    End Function

    Public Function GetFoliosParaSase(ByVal IDEscola As Integer, ByVal Ano As Integer) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)

        Dim fols As List(Of DTOFolio) = GetFolios(IDEscola, Ano, True)

        ' From 2023 every classification qualifies and the list is the eight codes GetFoliosSemAse
        ' hides plus GetFF_462. Before 2023, folios are first narrowed to four classifications and
        ' then matched against those eight codes only.
        If Ano >= 2023 Then
            For Each fol In fols
                If {FFService.GetFF_119(Ano, ""), FFService.GetFF_123(Ano, "019"), FFService.GetFF_129(Ano, "019"), "242019", FFService.GetFF_243(Ano, "019"), FFService.GetFF_288(Ano, "019"), FFService.GetFF_121(Ano, "019"), FFService.GetFF_113(Ano, ""), FFService.GetFF_462(Ano, "019")}.Contains(fol.Descricao_FonteFinanciamento) Then
                    res.Add(fol)
                End If
            Next
        Else
            'Similar ao FSE
            For Each fol In (From x In fols Where {"11.02.00", "06.02.03", "04.03.01", "04.05.01"}.Contains(x.Classificacao_Folio))
                If {FFService.GetFF_119(Ano, ""), FFService.GetFF_123(Ano, "019"), FFService.GetFF_129(Ano, "019"), "242019", FFService.GetFF_243(Ano, "019"), FFService.GetFF_288(Ano, "019"), FFService.GetFF_121(Ano, "019"), FFService.GetFF_113(Ano, "")}.Contains(fol.Descricao_FonteFinanciamento) Then
                    res.Add(fol)
                End If
            Next
        End If

        Return res
    End Function


    ''' <summary>
    ''' Retorna lista de Folios para programa FSE
    ''' 1ª Chave = Capital (True)
    ''' 1ª Chave = Capital (False)
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <returns></returns>
    Public Function GetFoliosParaFSE(ByVal IDEscola As Integer, ByVal Ano As Integer) As Dictionary(Of Boolean, Dictionary(Of Integer, String))
        ' Splits the active folios of a school and year into two disjoint dictionaries keyed by
        ' PK_Folio, with text such as "7 » Fotocópias" for type 7. True holds the capital set:
        ' classification 06.02.03 with a funding source in FFcapital. False holds every other
        ' active folio. Inactive folios appear in neither.
        Dim res As New Dictionary(Of Boolean, Dictionary(Of Integer, String))
        Dim fols As List(Of DTOFolio) = GetFolios(IDEscola, Ano, True)

        'Capital (Prémios)
        Dim FFcapital As List(Of String) = {"242", FFService.GetFF_243(Ano, "")}.ToList 'Prémios
        ' From 2018, GetFF_288 joins "242" and GetFF_243 in the capital list, so the capital set
        ' can grow with the year.
        If Ano >= 2018 Then
            FFcapital.Add(FFService.GetFF_288(Ano, "")) 'Museu
        End If
        ' Collects the PKs already placed under True, so the False pass can leave them out.
        Dim listFoliosIDRelacaoConsumosAssociados As New List(Of Integer) 'Excluir Folio(s) com RCF associados, não é possível apagar
        Dim resCapital As New Dictionary(Of Integer, String)
        ' A folio must meet all three conditions to count as capital; the classification test uses
        ' a one-element array, so only "06.02.03" matches exactly.
        For Each fol In (From x In fols Where {"06.02.03"}.Contains(x.Classificacao_Folio) And FFcapital.Contains(x.Descricao_FonteFinanciamento) And x.Ativo = True)
            resCapital.Add(fol.PK_Folio, fol.Tipo_Folio & " » " & fol.Descricao_Folio)
            listFoliosIDRelacaoConsumosAssociados.Add(fol.PK_Folio)
        Next
        res.Add(True, resCapital)

        'Não capital
        Dim resNaoCapital As New Dictionary(Of Integer, String)
        ' AndAlso stops at the first failed test: anything already in the capital set is skipped
        ' before Ativo is read.
        For Each fol In (From x In fols Where listFoliosIDRelacaoConsumosAssociados.Contains(x.PK_Folio) = False AndAlso x.Ativo = True)
            resNaoCapital.Add(fol.PK_Folio, fol.Tipo_Folio & " » " & fol.Descricao_Folio)
        Next
        res.Add(False, resNaoCapital)

        Return res
    End Function


    ''' <summary>
    ''' Returns the folios of a school and year whose stored Descricao is one of two spellings,
    ''' ordered by TipoFolio. The query compares the stored text through IN as it is, while
    ''' CheckFolioColuna6 trims and uppercases before comparing. No activity or funding-source
    ''' filter is applied.
    ''' </summary>
    Public Function GetFolioColuna6(ByVal IDEscola As Integer, ByVal Ano As Integer) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)

        Dim nomesColuna6() As String = {"COLUNA 6", "COLUNA6"}

        'Ir buscar todos os Folios desta Escola para este Ano
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .And(D_Folio.Columns.Descricao).In(nomesColuna6.ToList) _
                .OrderAsc(D_Folio.Columns.TipoFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKFF As Integer = 0
            Dim descFF As String = ""
            Dim fkAtiv As Integer = 0
            Dim numAtiv As String = ""
            If row("PK_Atividade") Is System.DBNull.Value = False Then
                fkAtiv = CInt(row("PK_Atividade"))
            End If
            If row("NumAtividade") Is System.DBNull.Value = False Then
                numAtiv = CStr(row("NumAtividade"))
            End If
            If row("PK_FonteFinanciamento") Is System.DBNull.Value = False Then
                FKFF = CInt(row("PK_FonteFinanciamento"))
            End If
            If row("DescricaoFF") Is System.DBNull.Value = False Then
                descFF = CStr(row("DescricaoFF"))
            End If

            Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)

            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)

            res.Add(New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), fkAtiv, numAtiv, FKFF, descFF, DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox))
        Next

        Return res
    End Function

    ''' <summary>
    ''' Inserts or updates a folio from the DTO and returns its key. Every listed field is
    ''' overwritten, and the school and year come from the arguments rather than the DTO. A new
    ''' folio also gets twelve month rows, and every save ends with the budget consistency check.
    ''' </summary>
    Public Function SaveFolio(ByVal dto As DTOFolio, ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal LogUtilizadorIP As String) As Integer
        Dim db As New D_Folio(dto.PK_Folio)
        db.FK_Escola = IDEscola
        db.AnoEconomico = Ano
        db.TipoFolio = dto.Tipo_Folio
        db.Descricao = dto.Descricao_Folio
        db.ClassificacaoEconomica = dto.Classificacao_Folio
        db.Alinea = dto.ClassifAlinea_Folio
        db.SubAlinea = dto.ClassifSubAlinea_Folio
        db.FK_Atividade = dto.FK_Atividade
        db.FK_FonteFinanciamento = dto.FK_FonteFinanciamento
        db.FK_ColunaCaixa = dto.FK_ColunaCaixa
        db.Ativo = dto.Ativo
        db.FK_RubricaDaContabilidade = dto._FkRubricaContabilidade
        db.ProgrmAproximar = dto.ProgramaAproximar
        ' A new folio starts unassigned; an update keeps the stored municipality assignment.
        If db.IsNew Then db.FolioAtribuidoParaMunicipio = False
        ' Save assigns the key for a new folio, so db.PK_Folio can be used from here on.
        db.Save(LogUtilizadorIP)

        ' The template rows are rebuilt with key 0 for both month and advances because
        ' SaveFolioDuodecimoMes loads by key and sets FK_Folio. Reusing a template key would move
        ' that template row to this folio instead of copying it.
        If dto.PK_Folio = 0 Then 'Inserir Duodecimos
            For Each dtoDVa In GetFolioDuodecimosMeses(0, Ano) '0=Duoécimos de Generico
                Dim listAntNovo As New List(Of DTOFolioDuodecimoAntecipacao)
                For Each dtoAntVa In dtoDVa._AntecipacaoDuodecimos
                    listAntNovo.Add(New DTOFolioDuodecimoAntecipacao(0, dtoAntVa._NumeroMes, dtoAntVa._NomeMes, dtoAntVa._ValorAntecipacao, dtoAntVa._Observacoes))
                Next
                ' Value, name and date come from the template; with no stored template, each month
                ' gets value 0 and the first day of that month in Ano.
                SaveFolioDuodecimoMes(New DTOFolioDuodecimosMeses(0, dtoDVa.Numero_Mes, dtoDVa.Nome_Mes, dtoDVa.Valor_Duodecimo, dtoDVa.Data_Duodecimo, listAntNovo), db.PK_Folio, LogUtilizadorIP)
            Next
        End If

        'Alteração DL22/2013
        Dim orcSrv As New OrcamentoService
        ' Runs on insert and on update alike, passing the values just saved, so a change of
        ' activity or funding source reaches the budget service.
        orcSrv.CheckAlteracaoFFAtivFolioDoOrcamento(db.PK_Folio, db.FK_Atividade, db.FK_FonteFinanciamento, LogUtilizadorIP)

        Return db.PK_Folio
    End Function

    ''' <summary>
    ''' Returns the highest TipoFolio for the school and year by reading the first row of a
    ''' descending sort; it returns 0 when no folio exists or that first value is null. For example,
    ''' stored types 1, 4 and 2 give 4, and SaveFolioAutomatico then uses 5.
    ''' </summary>
    Public Function GetUltimoTipoFolio(ByVal IDEscola As Integer, ByVal Ano As Integer) As Integer
        Dim res As Integer = 0
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.TipoFolio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .OrderDesc(D_Folio.Columns.TipoFolio) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count = 0 Then Return res

        If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
            res = CInt(ds.Tables(0).Rows(0)(0))
        End If
        Return res
    End Function

    ''' <summary>
    ''' True when another folio of the same school and year already uses Tipo. Excluding IDFolio
    ''' lets an edited folio keep its own type without a clash, and a new folio passes 0, which
    ''' excludes no saved row.
    ''' </summary>
    Public Function CheckTipoFolioJaExiste(ByVal IDFolio As Integer, ByVal Tipo As Integer, ByVal IDEscola As Integer, ByVal Ano As Integer) As Boolean
        Dim res As Boolean = False
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.TipoFolio).IsEqualTo(Tipo) _
            .And(D_Folio.Columns.PK_Folio).IsNotEqualTo(IDFolio) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then res = True
        Return res
    End Function

    Public Function CheckFolioColuna6(ByVal IDFolio As Integer) As Boolean
        Dim FolioSelec As New D_Folio(IDFolio)
        ' Comparison after Trim and UCase, so " coluna6 " and "Coluna 6" both count while "COLUNA
        ' 6" with two spaces does not.
        If UCase(Trim(FolioSelec.Descricao)) = "COLUNA 6" Or UCase(Trim(FolioSelec.Descricao)) = "COLUNA6" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the folio with its joined details, or Nothing when the key matches no row. The cash
    ''' column is a left join here, unlike the list queries, so a folio without a matching cash
    ''' column still comes back, with PK_ColunaCaixa 0 and an empty number. Every joined field is
    ''' read through DataRows.Try, so nulls become 0 or empty text.
    ''' </summary>
    Public Function GetDadosFolio(ByVal IDFolio As Integer) As DTOFolio
        Dim res As DTOFolio = Nothing
        Dim utilRL As New UtilService

        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .LeftOuterJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.PK_Folio).IsEqualTo(IDFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)
            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)
            res = New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), DataRows.Try(row, "PK_Atividade", 0), DataRows.Try(Of String)(row, "NumAtividade", ""), DataRows.Try(row, "PK_FonteFinanciamento", 0), DataRows.Try(Of String)(row, "DescricaoFF", ""), DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Returns the key of a folio matching school, year, classification, activity and funding
    ''' source, or 0. The query has no ORDER BY, so if several folios match, which one comes first
    ''' is left to the database.
    ''' </summary>
    Public Function GetPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Classif As String, ByVal IDFF As Integer, ByVal IDAtiv As Integer) As Integer
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(Classif) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtiv) _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Same as the classification lookup but keyed on rubric and TipoFolio as well;
    ''' SaveFolioAutomatico uses it to reuse a folio before creating one.
    ''' </summary>
    Public Function GetPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal FKRubricaContabilidade As Integer, ByVal IDFF As Integer, ByVal IDAtiv As Integer, ByVal TipoFolio As Integer) As Integer
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.FK_RubricaDaContabilidade).IsEqualTo(FKRubricaContabilidade) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtiv) _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .And(D_Folio.Columns.TipoFolio).IsEqualTo(TipoFolio) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Chosen over the classification overload when the third argument is an Integer (rubric key)
    ''' rather than a String; it ignores TipoFolio, so folios of any type match.
    ''' </summary>
    Public Function GetPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal FKRubricaContabilidade As Integer, ByVal IDFF As Integer, ByVal IDAtiv As Integer) As Integer
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.FK_RubricaDaContabilidade).IsEqualTo(FKRubricaContabilidade) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtiv) _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Finds the folio holding a given TipoFolio in a school and year; CheckTipoFolioJaExiste is
    ''' what normally keeps that type unique.
    ''' </summary>
    Public Function GetPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal tipoFolio As Integer) As Integer
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.TipoFolio).IsEqualTo(tipoFolio) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Returns every matching key instead of only the first; rows with a null key are skipped, and
    ''' no match gives an empty list.
    ''' </summary>
    Public Function GetListaPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Classif As String, ByVal IDFF As Integer, ByVal IDAtiv As Integer) As List(Of Integer)
        Dim res As New List(Of Integer)
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(Classif) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtiv) _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            If row("PK_Folio") Is System.DBNull.Value = False Then
                res.Add(CInt(row("PK_Folio")))
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Rubric-key counterpart of the list above, chosen when the third argument is an Integer.
    ''' </summary>
    Public Function GetListaPKFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDRubrica As Integer, ByVal IDFF As Integer, ByVal IDAtiv As Integer) As List(Of Integer)
        Dim res As New List(Of Integer)
        Dim ds As DataSet
        ds = DB.Select(D_Folio.Columns.PK_Folio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.FK_RubricaDaContabilidade).IsEqualTo(IDRubrica) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtiv) _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            If row("PK_Folio") Is System.DBNull.Value = False Then
                res.Add(CInt(row("PK_Folio")))
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Returns the cash column number, not its key, converted with CInt. It returns 4 when the
    ''' folio does not exist, has no matching cash column or the number is null, so a caller cannot
    ''' tell a real 4 from a miss.
    ''' </summary>
    Public Function GetColunaCaixaDoFolio(ByVal IDFolio As Integer) As Integer
        'Retorna coluna ERRADO caso não encontre
        Dim ds As DataSet = DB.Select(D_ColunaCaixa.Columns.NumColunaCaixa) _
            .From(D_Folio.Schema) _
            .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
            .Where(D_Folio.Columns.PK_Folio).IsEqualTo(IDFolio) _
            .ExecuteDataSet


        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) Is System.DBNull.Value = False Then
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End If

        'Erro!
        Return 4
    End Function

    ''' <summary>
    ''' Before 2023, Capital picks the classification searched ("11.02.00" when True, "06.02.03"
    ''' when False) and the type of the first match is returned as text, or "0". From 2023 it
    ''' delegates and Capital is ignored.
    ''' </summary>
    Public Function GetTipoFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDFF As Integer, ByVal IDAtividade As Integer, ByVal Capital As Boolean) As String
        If Ano >= 2023 Then
            Return GetTipoFolio_2023(IDEscola, Ano, IDFF, IDAtividade)
        End If

        Dim res As String = "0"
        Dim classifEcon As String = ""

        'Definir Classificação Económica com base no parametro CAPITAL
        If True = Capital Then
            classifEcon = "11.02.00"
        Else
            classifEcon = "06.02.03"
        End If

        Dim ds As DataSet = DB.Select(D_Folio.Columns.TipoFolio) _
                .From(D_Folio.Schema) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(classifEcon) _
                .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
                .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtividade) _
                .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            res = CStr(ds.Tables(0).Rows(0)("TipoFolio"))
        End If

        Return res
    End Function

    ''' <summary>
    ''' Matches on school, year, funding source and activity only, with no classification filter; it
    ''' returns the first type found or "0".
    ''' </summary>
    Public Function GetTipoFolio_2023(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDFF As Integer, ByVal IDAtividade As Integer) As String
        Dim res As String = "0"

        Dim ds As DataSet = DB.Select(D_Folio.Columns.TipoFolio) _
                .From(D_Folio.Schema) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
                .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtividade) _
                .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            res = CStr(ds.Tables(0).Rows(0)("TipoFolio"))
        End If

        Return res
    End Function

    ''' <summary>
    ''' Derives the classification to search from the first dotted part of the code given: below 7
    ''' selects "06.02.03", otherwise "11.02.00". For example, "02.01.02" searches "06.02.03" and
    ''' "07.01" searches "11.02.00". There is no year switch here, so this filter applies in every
    ''' year.
    ''' </summary>
    Public Function GetTipoFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDFF As Integer, ByVal IDAtividade As Integer, ByVal ClassificacaoEcon As String) As String
        'Determinar o tipo de Folio a partir da Classificação Económica
        Dim res As String = "0"
        Dim classifEcon As String = ""
        Dim arrClassif() As String = Split(ClassificacaoEcon, ".")

        ' A code without a dot, including the empty string, splits into a single element and
        ' returns "0" before any query; a first part that is not numeric makes CInt throw.
        If UBound(arrClassif) = 0 Then Return res 'Erro vazio

        Dim idClassifEcon_1 As Integer = CInt(arrClassif(0))

        If idClassifEcon_1 < 7 Then
            classifEcon = "06.02.03"
        Else
            classifEcon = "11.02.00"
        End If

        Dim ds As DataSet = DB.Select(D_Folio.Columns.TipoFolio) _
                .From(D_Folio.Schema) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(classifEcon) _
                .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
                .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtividade) _
                .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            res = CStr(ds.Tables(0).Rows(0)("TipoFolio"))
        End If

        Return res
    End Function

    ''' <summary>
    ''' Retorna um dicionário entre a Classificação Económica e o Tipo de Folio
    ''' </summary>
    Public Function GetTipoFolio(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDFF As Integer, ByVal IDAtividade As Integer, ByVal ListaClassificacaoEcon As List(Of String)) As Dictionary(Of String, String)
        ' Runs the two type lookups once, then maps each classification in the list to one of them
        ' by its first dotted part, using the same threshold of 7. An absent folio maps to "" here
        ' rather than "0". For example, {"02.01", "07.01.03", "02.01", "x"} gives "02.01" the
        ' 06.02.03 type and "07.01.03" the 11.02.00 type, while the repeat and "x" are skipped.
        Dim res As New Dictionary(Of String, String)
        Dim folioDefault As String = ""
        Dim folioEnc As String = ""
        Dim folioReM As String = ""

        'Folio Encargos Especiais
        Dim ds2 As DataSet = DB.Select(D_Folio.Columns.TipoFolio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo("06.02.03") _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtividade) _
            .ExecuteDataSet

        If ds2.Tables(0).Rows.Count <> 0 Then
            folioEnc = CStr(ds2.Tables(0).Rows(0)("TipoFolio"))
        End If

        'Folio Remunerações
        Dim ds1 As DataSet = DB.Select(D_Folio.Columns.TipoFolio) _
            .From(D_Folio.Schema) _
            .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo("11.02.00") _
            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(IDFF) _
            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(IDAtividade) _
            .ExecuteDataSet

        If ds1.Tables(0).Rows.Count <> 0 Then
            folioReM = CStr(ds1.Tables(0).Rows(0)("TipoFolio"))
        End If

        For i = 0 To ListaClassificacaoEcon.Count - 1
            Dim chaveClassifEcon As String = ListaClassificacaoEcon(i)

            'Determinar o tipo de Folio a partir da Classificação Económica
            Dim arrClassif() As String = Split(chaveClassifEcon, ".")

            If UBound(arrClassif) = 0 Then Continue For 'Erro vazio

            ' The duplicate check comes before CInt and Add, so a repeated classification neither
            ' throws on Add nor overwrites the first entry.
            If res.ContainsKey(chaveClassifEcon) Then Continue For

            Dim idClassifEcon_1 As Integer = CInt(arrClassif(0))

            If idClassifEcon_1 < 7 Then
                res.Add(chaveClassifEcon, folioEnc)
            Else
                res.Add(chaveClassifEcon, folioReM)
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Maps every classification in the list to the type of the one folio given. Unlike the
    ''' overload above, a repeated entry reaches Dictionary.Add twice, which throws
    ''' ArgumentException.
    ''' </summary>
    Public Function GetTipoFolio(ByVal IDFolio As Integer, ByVal ListaClassificacaoEcon As List(Of String)) As Dictionary(Of String, String)
        Dim res As New Dictionary(Of String, String)

        'Folio Selecionado
        Dim fol As New D_Folio(IDFolio)

        For i = 0 To ListaClassificacaoEcon.Count - 1
            Dim chaveClassifEcon As String = ListaClassificacaoEcon(i)
            res.Add(chaveClassifEcon, CStr(fol.TipoFolio))
        Next

        Return res
    End Function

    ''' <summary>
    ''' Looks up a rubric key by exact rubric and subalinea text; it returns the first match or 0.
    ''' </summary>
    Public Function GetPKRubricaContabilidade(ByVal Rubrica As String, ByVal SubAlinea As String) As Integer
        Dim res As Integer = 0

        'Rubrica da Contabilidade
        Dim dsRub As DataSet = DB.Select(D_RubricasContabilidade.Columns.PK_RubricasContabilidade) _
           .From(D_RubricasContabilidade.Schema) _
           .Where(D_RubricasContabilidade.Columns.Rubrica).IsEqualTo(Rubrica) _
           .And(D_RubricasContabilidade.Columns.SubAlinea).IsEqualTo(SubAlinea) _
           .ExecuteDataSet
        If dsRub.Tables(0).Rows.Count <> 0 Then
            res = DataRows.Try(dsRub.Tables(0).Rows(0), "PK_RubricasContabilidade", 0)
        End If

        Return res
    End Function


    Public Function GetPKRubricaContabilidade(ByVal IDFolio As Integer) As Integer
        Dim fol As New D_Folio(IDFolio)
        ' Reads the rubric key straight from the loaded folio, without the HasValue check
        ' DeleteFolio uses before reading the same field.
        Return fol.FK_RubricaDaContabilidade
    End Function

    ''' <summary>
    ''' Sets Ativo to 1 or 0 on every folio of the school and year whose funding source is in
    ''' ListaFF. The list holds funding-source numbers, which are converted to keys for that year
    ''' first. It returns False when the list is empty, no key is found or anything throws, and True
    ''' once the update has run.
    ''' </summary>
    Public Function MudarEstadoAtivoFoliosFF(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal ListaFF As List(Of Integer), ByVal Ativar As Boolean) As Boolean
        If ListaFF.Count = 0 Then Return False

        Try
            'Obter Lista Folios (PK) a inativar através da sua Fonte Financiamento (convertido de númerico para PK)
            Dim tbSrv As New TabelasService
            Dim listPkFFDesativar As List(Of Integer) = tbSrv.GetPKFonteFinanciamentoPeloListaNumeros(AnoEconomico, ListaFF)
            If listPkFFDesativar.Count = 0 Then Return False

            'Ativar / Desativar Folios
            Dim ativo As Integer = If(Ativar = True, 1, 0)
            ' Active flag, school and year are bound as @ parameters with SQL.Parameter. The IN
            ' list is built by UtilService.BuildIN from the integer keys and concatenated into the
            ' statement text.
            Dim sqlU As String = "UPDATE " & Tables.D_Folio & " SET " & D_Folio.Columns.Ativo & "=@Ativo "
            sqlU &= "WHERE " & D_Folio.Columns.FK_Escola & "=@IdEscola "
            sqlU &= "AND " & D_Folio.Columns.AnoEconomico & "=@AnoEconomico "
            sqlU &= "AND " & D_Folio.Columns.FK_FonteFinanciamento & " IN " & UtilService.BuildIN(listPkFFDesativar, "")
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlU,
                  SQL.Parameter("Ativo", ativo),
                  SQL.Parameter("IdEscola", IdEscola),
                  SQL.Parameter("AnoEconomico", AnoEconomico))

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same projection as GetFolios, limited to folios with ProgrmAproximar equal to 1 and with no
    ''' activity or funding-source filter. programarAprox read back is therefore True for every row
    ''' returned.
    ''' </summary>
    Public Function GetFoliosProgramaAproximar(ByVal IDEscola As Integer, ByVal Ano As Integer) As List(Of DTOFolio)
        Dim res As New List(Of DTOFolio)
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio, _
                                       D_Folio.Columns.TipoFolio, _
                                       D_Folio.DescricaoColumn.QualifiedName, _
                                       D_Folio.Columns.ClassificacaoEconomica, _
                                       D_Folio.Columns.Alinea,
                                       D_Folio.Columns.SubAlinea,
                                       D_Atividade.Columns.PK_Atividade, _
                                       D_Atividade.Columns.NumAtividade, _
                                       D_FonteFinanciamento.Columns.PK_FonteFinanciamento, _
                                       D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF ", _
                                       D_ColunaCaixa.Columns.PK_ColunaCaixa, _
                                       D_ColunaCaixa.Columns.NumColunaCaixa,
                                       D_Folio.AtivoColumn.QualifiedName,
                                       D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName,
                                       D_Folio.ProgrmAproximarColumn.QualifiedName) _
                .From(D_Folio.Schema) _
                .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_ColunaCaixa.PK_ColunaCaixaColumn, D_Folio.FK_ColunaCaixaColumn) _
                .Where(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(D_Folio.Columns.AnoEconomico).IsEqualTo(Ano) _
                .And(D_Folio.Columns.ProgrmAproximar).IsEqualTo(1) _
                .OrderAsc(D_Folio.Columns.TipoFolio) _
                .ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKFF As Integer = 0
            Dim descFF As String = ""
            Dim fkAtiv As Integer = 0
            Dim numAtiv As String = ""
            If row("PK_Atividade") Is System.DBNull.Value = False Then
                fkAtiv = CInt(row("PK_Atividade"))
            End If
            If row("NumAtividade") Is System.DBNull.Value = False Then
                numAtiv = CStr(row("NumAtividade"))
            End If
            If row("PK_FonteFinanciamento") Is System.DBNull.Value = False Then
                FKFF = CInt(row("PK_FonteFinanciamento"))
            End If
            If row("DescricaoFF") Is System.DBNull.Value = False Then
                descFF = CStr(row("DescricaoFF"))
            End If

            'Programar Para Aproximar
            Dim programarAprox As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.ProgrmAproximar, False)

            Dim ativo As Boolean = DataRows.Try(Of Boolean)(row, D_Folio.Columns.Ativo, False)
            res.Add(New DTOFolio(DataRows.Try(row, "PK_Folio", 0), DataRows.Try(row, "TipoFolio", 0), DataRows.Try(Of String)(row, "Descricao", ""), DataRows.Try(Of String)(row, "ClassificacaoEconomica", ""), DataRows.Try(Of String)(row, "Alinea", ""), DataRows.Try(Of String)(row, "SubAlinea", ""), fkAtiv, numAtiv, FKFF, descFF, DataRows.Try(row, "PK_ColunaCaixa", 0), DataRows.Try(Of String)(row, "NumColunaCaixa", ""), ativo, DataRows.Try(row, "FK_RubricaDaContabilidade", 0), programarAprox))
        Next

        Return res
    End Function

    ''' <summary>
    ''' Maps folio keys to their funding-source descriptions. The inner join drops folios without a
    ''' matching funding source, and an empty input returns an empty dictionary without a query.
    ''' </summary>
    Public Function GetDicFolioFonteFinanciamento(ByVal LstIdsFolio As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim res As New Dictionary(Of Integer, String)

        If LstIdsFolio.Count = 0 Then Return res

        'Select
        Dim sqlQuery As String = DB.Select(D_Folio.Columns.PK_Folio, D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS DescricaoFF") _
                .From(D_Folio.Schema) _
                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .BuildSqlStatement()
        ' The generated statement carries no filter, so the IN clause over the requested keys is
        ' appended as raw SQL text.
        sqlQuery &= "WHERE " & D_Folio.Columns.PK_Folio & " IN " & UtilService.BuildIN(LstIdsFolio, "")

        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlQuery, SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim pkF As Integer = r.Try(D_Folio.Columns.PK_Folio, 0)
            Dim descF As String = r.Try("DescricaoFF", "")
            ' The first description seen for a key is kept; later rows with the same key are
            ' ignored rather than throwing on Add.
            If res.ContainsKey(pkF) = False Then
                res.Add(pkF, descF)
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Always creates a new folio, with TipoFolio one above the highest in use. The description is
    ''' built as, for example, "FF311, Ativ.2" for funding text "311" and activity "2".
    ''' Classification, alinea and subalinea are left empty, the folio is active and Programar
    ''' Aproximar is off. The new key comes from SaveFolio, so the template months and budget check
    ''' run as usual.
    ''' </summary>
    Public Function SaveFolioAutomatico(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal idFF As Integer, ByVal descricaoFF As String, ByVal idAtividade As Integer, ByVal descricaoAtividade As String, ByVal idRubrica As Integer, ByVal utilizadorLog As String) As Integer
        Dim tipoFolioNovo As Integer = GetUltimoTipoFolio(idEscola, anoEconomico) + 1
        Dim descricaoFolioNovo As String = String.Format("FF{0}, Ativ.{1}", descricaoFF, descricaoAtividade)
        ' The cash column key is chosen from the funding-source code and year by
        ' GetFkColunaCaixaFF.
        Dim fkColunaCaixaNovo As Integer = GetFkColunaCaixaFF(anoEconomico, descricaoFF)
        Dim folioNovo As New DTOFolio(0, tipoFolioNovo, descricaoFolioNovo, "", "", "", idAtividade, descricaoAtividade, idFF, descricaoFF, fkColunaCaixaNovo, "", True, idRubrica, False)
        Return SaveFolio(folioNovo, idEscola, anoEconomico, utilizadorLog)
    End Function

    ''' <summary>
    ''' Find-or-create: it returns an existing folio only when school, year, rubric, funding source,
    ''' activity and type all match; otherwise it saves a new one with the given type and the same
    ''' generated description.
    ''' </summary>
    Public Function SaveFolioAutomatico(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal idFF As Integer, ByVal descricaoFF As String, ByVal idAtividade As Integer, ByVal descricaoAtividade As String, ByVal tipoFolio As Integer, ByVal idRubrica As Integer, ByVal utilizadorLog As String) As Integer
        Dim pkFolio As Integer = GetPKFolio(idEscola, anoEconomico, idRubrica, idFF, idAtividade, tipoFolio)
        If pkFolio > 0 Then Return pkFolio
        Dim descricaoFolioNovo As String = String.Format("FF{0}, Ativ.{1}", descricaoFF, descricaoAtividade)
        Dim fkColunaCaixaNovo As Integer = GetFkColunaCaixaFF(anoEconomico, descricaoFF)
        Dim folioNovo As New DTOFolio(0, tipoFolio, descricaoFolioNovo, "", "", "", idAtividade, descricaoAtividade, idFF, descricaoFF, fkColunaCaixaNovo, "", True, idRubrica, False)
        Return SaveFolio(folioNovo, idEscola, anoEconomico, utilizadorLog)
    End Function

    ''' <summary>
    ''' Picks the key of cash column number 3 when the funding-source code equals one of the three
    ''' GetFF_111 variants for the year, and the key of cash column number 4 otherwise. Up to 2020
    ''' only the first three characters are compared; for example, "123456" becomes "123" in 2020
    ''' but stays "123456" in 2021.
    ''' </summary>
    Public Function GetFkColunaCaixaFF(ByVal anoEconomico As Integer, ByVal ff As String) As Integer
        Dim res As Integer = 0
        Dim db As New TabelasService

        'Passar para 3 digitos
        Dim codigoFF As String = ff
        If anoEconomico <= 2020 Then
            codigoFF = Left(ff, 3)
        End If

        Select Case codigoFF
            Case FFService.GetFF_111(anoEconomico, ""), FFService.GetFF_111(anoEconomico, "095"), FFService.GetFF_111(anoEconomico, "096")
                res = db.GetPKColunaCaixaPeloNumero(anoEconomico, 3)
            Case Else
                res = db.GetPKColunaCaixaPeloNumero(anoEconomico, 4)
        End Select
        Return res
    End Function

End Class

End Namespace
