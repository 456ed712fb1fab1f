' Maintains two kinds of asset records in the accounting database: posting entries tied to an
' acquisition of goods, and monthly write-off batches made of one header per year and month plus
' value rows with their class and subject links. Saving a write-off and both reversal routines run
' inside SyncLock on _semaforo. That keeps a save's delete-then-reinsert sequence, or a reversal's
' query-then-reverse loop, from interleaving with other code locked on the same object. Reversals
' find the live posting packages linked to a source record and pass each package number to
' ContasService.AnularPacoteLancamentos. Write-off reads are split into value rows plus class and
' subject dictionaries keyed by value row id, which callers merge.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports System.Web
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class OperNaoOrcamentaisService

#Region "Aquisição de Bens"

    ''' <summary>
    ''' Reverses each live posting package produced by an acquisition of goods, one
    ''' AnularPacoteLancamentos call per distinct package number and economic year.
    ''' </summary>
    Public Sub AnulaLancamentosAquisicaoBens(FkAquisicaoBens As Integer, IdEscola As Integer,
                                             UtilizadorLog As String, DataLancamento As Date)

        ' An id of 0 means there is no acquisition to reverse, so nothing is queried.
        If FkAquisicaoBens = 0 Then
            Exit Sub
        End If

        ' The posting table is resolved from the year of DataLancamento only, so the search covers
        ' just that year's table.
        Dim oTable = UtilsSNCService.GetTableNameLancamentosPOC(DataLancamento.Year)

        SyncLock _semaforo
            ' The GROUP BY below collapses the many lines of a package into one row per package
            ' number, year and date, so each package is reversed once rather than once per line.
            Dim sSQL = DB.Select(oTable._NomeTabelaPCampos + "NumeroLancamento", oTable._NomeTabelaPCampos + "AnoEconomico", oTable._NomeTabelaPCampos + "DataLancamento").From(oTable._NomeTabela).BuildSqlStatement
            sSQL &= "WHERE " & oTable._NomeTabelaPCampos & "Fk_AquisicaoBens =@FkAquisicaoBens "
            ' Rows that are themselves reversals (column null or 0) are excluded, so earlier
            ' reversals are not reversed again.
            sSQL &= "AND (" & oTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL OR " & oTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC =0) "
            ' Unlike the write-off version, only rows whose CodigoTipoLancamento matches the
            ' acquisition origin's short code are taken.
            sSQL &= "AND (" & oTable._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento) "
            sSQL &= "GROUP BY " & oTable._NomeTabelaPCampos & "NumeroLancamento, " & oTable._NomeTabelaPCampos & "AnoEconomico, " & oTable._NomeTabelaPCampos & "DataLancamento"

            Dim Tabela = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FkAquisicaoBens", FkAquisicaoBens), SQL.Parameter("OrigemLancamento", OrigemLancamento.AQUISICAOBENS.NomeReduzido))
            ' No matching packages means there is nothing to reverse, and no ContasService is
            ' created.
            If Tabela.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim oService As New ContasService

            For Each oL As DataRow In Tabela.Rows

                Dim PK_LancamentoPOC As Integer = DataRows.Try(oL, "NumeroLancamento")
                Dim AnoEconomico As Integer = DataRows.Try(oL, "AnoEconomico")

                ' A row with a zero package number or zero year is skipped instead of being passed
                ' to the reversal.
                If PK_LancamentoPOC = 0 Then
                    Continue For
                ElseIf AnoEconomico = 0 Then
                    Continue For
                End If

                ' The reversal date passed on is the caller's DataLancamento for every package,
                ' not the date stored on the row.
                oService.AnularPacoteLancamentos(DataLancamento, AnoEconomico, IdEscola, PK_LancamentoPOC,
                                                 UtilizadorLog, Nothing)

            Next

        End SyncLock

    End Sub

    ''' <summary>
    ''' Removes every value row of the acquisition in one delete by foreign key; 0 is treated as no
    ''' acquisition and deletes nothing.
    ''' </summary>
    Public Sub ApagaAquisicoesBensValores(FkAquisicaoBens As Integer)

        If FkAquisicaoBens = 0 Then
            Exit Sub
        End If

        ActiveRecord(Of D_POCEAquisicaoBensValores).Delete(D_POCEAquisicaoBensValores.Columns.Fk_AquisicaoBens, FkAquisicaoBens)

    End Sub

    ''' <summary>
    ''' Returns the acquisition's posting lines that are still in effect. Lines that are reversals
    ''' are never added, and lines they reverse are removed afterwards. Example: rows 10 and 11 are
    ''' normal and row 12 reverses 10; the loop keeps 10 and 11, records 10, then removes it,
    ''' leaving only 11.
    ''' </summary>
    Public Function GetLancamentoContaPOC_AquisicaoBens(FKAquisicaoBens As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)

        Dim lst As New List(Of DTOLancamentoContaPOC)

        If FKAquisicaoBens = 0 Then
            Return lst
        End If

        Dim oService As New ContasService
        ' Account descriptions come from the accounts of AnoEconomico, the same year whose posting
        ' table is read.
        Dim dcContas = oService.GetContas(1, False, AnoEconomico)
        Dim oTable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' Rows are ordered by ascending primary key, so the returned list keeps that order.
        Dim Tabela = DB.Select(oTable._NomeTabelaPCampos + "*").From(oTable._NomeTabela).Where(oTable._NomeTabelaPCampos + "[Fk_AquisicaoBens]").IsEqualTo(FKAquisicaoBens).OrderAsc(oTable._NomeTabelaPCampos + "[PK_LancamentoPOC]").ExecuteDataSet

        ' Reduces the account map to key-to-description, the form BuildDTOLancamentoPOC takes.
        Dim dcContasNome = dcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        Dim AnulacaoDePK_LancamentoPOC As New List(Of Integer)

        For Each oLancamento As DataRow In Tabela.Tables(0).Rows

            Dim PK_LancamentoPOC_Anulado As Integer = DataRows.Try(oLancamento, "AnulacaoDePK_LancamentoPOC")

            If PK_LancamentoPOC_Anulado = 0 Then
                lst.Add(oService.BuildDTOLancamentoPOC(dcContasNome, oLancamento))
            Else
                AnulacaoDePK_LancamentoPOC.Add(PK_LancamentoPOC_Anulado)
            End If

        Next

        ' Removal waits until the whole table is read, so a reversal is honoured whether it comes
        ' before or after the line it cancels.
        If AnulacaoDePK_LancamentoPOC.Count > 0 Then
            lst.RemoveAll(Function(x) AnulacaoDePK_LancamentoPOC.Contains(x.PK_LancamentoPOC))
        End If

        Return lst

    End Function

#End Region

#Region "Abate de Bens"

    ''' <summary>
    ''' Returns the write-off header id for a year and month, or 0 when none exists. School is not
    ''' part of the filter; with several matches the first row returned wins.
    ''' </summary>
    Public Function DevIdAbateBens(Ano As Integer, Mes As Integer) As Integer

        Dim Tabela = DB.Select(D_POCEAbateBens.Columns.PK_POCEAbateBens).From(D_POCEAbateBens.Schema).Where(D_POCEAbateBens.Columns.Ano).IsEqualTo(Ano).And(D_POCEAbateBens.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet().Tables(0)

        If Tabela.Rows.Count = 0 Then
            Return 0
        End If

        Return DataRows.Try(Tabela.Rows(0), D_POCEAbateBens.Columns.PK_POCEAbateBens)

    End Function

    ''' <summary>
    ''' Returns the header's creation and last modification timestamps as (CreatedOn, ModifiedOn)
    ''' for the header found by DevIdAbateBens.
    ''' </summary>
    Public Function DevDataGravacaoAlteracaoAbateBens(Ano As Integer, Mes As Integer) As Tuple(Of DateTime, DateTime)

        Dim Id As Integer = DevIdAbateBens(Ano, Mes)

        Dim oD As New D_POCEAbateBens(Id)
        Dim CreatedOn = oD.CreatedOn
        Dim ModifiedOn = oD.ModifiedOn

        Return New Tuple(Of DateTime, DateTime)(CreatedOn, ModifiedOn)

    End Function

    ''' <summary>
    ''' Loads every value row of one write-off header. The inner join also brings the header's Ano
    ''' and Mes into each row.
    ''' </summary>
    Public Function CarregaAbateBensValores(FkAbateBens As Integer) As List(Of DTOAbateBens)

        Dim lst As New List(Of DTOAbateBens)

        Dim Tabela = DB.Select(Tables.D_POCEAbateBensValores & ".*", D_POCEAbateBens.Columns.Ano, D_POCEAbateBens.Columns.Mes).From(D_POCEAbateBensValores.Schema).InnerJoin(D_POCEAbateBens.PK_POCEAbateBensColumn, D_POCEAbateBensValores.Fk_AbateBensColumn).Where(D_POCEAbateBensValores.Columns.Fk_AbateBens).IsEqualTo(FkAbateBens).ExecuteDataSet().Tables(0)

        For Each oL As DataRow In Tabela.Rows

            Dim ano As Integer = DataRows.Try(oL, D_POCEAbateBens.Columns.Ano)
            Dim mes As Integer = DataRows.Try(oL, D_POCEAbateBens.Columns.Mes)


            Dim o As New DTOAbateBens
            o.Fk_AbateBens = DataRows.Try(oL, D_POCEAbateBensValores.Columns.Fk_AbateBens)
            o.Pk_AbateBensValores = DataRows.Try(oL, D_POCEAbateBensValores.Columns.PK_POCEAbateBensValores)
            o.ValorAq = DataRows.Try(Of Double)(oL, D_POCEAbateBensValores.Columns.ValorAq)
            o.Classe6 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Classe6)
            ' Classe48 is stored in the ContaAmort column; GravaAbateBens writes it back the same
            ' way, so the two mappings must change together.
            o.Classe48 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.ContaAmort)
            o.ClPatrimonial = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.ClPatrimonial)
            o.CentroCustos = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CentroCustos)
            o.ValorLiquido = DataRows.Try(Of Double)(oL, D_POCEAbateBensValores.Columns.ValorLiquido)
            o.NumAlunos = DataRows.Try(oL, D_POCEAbateBensValores.Columns.NumAlunos)
            ' Percent maps to the Percentagem column and IdInventario to FkInventario, mirroring
            ' the save routine.
            o.Percent = DataRows.Try(Of Double)(oL, D_POCEAbateBensValores.Columns.Percentagem)
            o.NumInventario = DataRows.Try(oL, D_POCEAbateBensValores.Columns.NumInventario)
            o.IdInventario = DataRows.Try(oL, D_POCEAbateBensValores.Columns.FkInventario)
            o.CodAbate = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodAbate)
            o.DescricaoCodAbate = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.DescricaoCodAbate)
            o.AmortAnoAnterior = DataRows.Try(Of Double)(oL, D_POCEAbateBensValores.Columns.AmortAnoAnterior)
            o.AmortMesAnterior = DataRows.Try(Of Double)(oL, D_POCEAbateBensValores.Columns.AmortMesAnterior)
            o.CodNivel1 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodNivel1)
            o.CodNivel2 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodNivel2)
            o.CodNivel3 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodNivel3)
            o.CodNivel4 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodNivel4)
            o.CodNivel5 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodNivel5)
            o.Nivel1 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Nivel1)
            o.Nivel2 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Nivel2)
            o.Nivel3 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Nivel3)
            o.Nivel4 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Nivel4)
            o.Nivel5 = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.Nivel5)
            o.NivelEnsino = DataRows.Try(oL, D_POCEAbateBensValores.Columns.NivelEnsino)
            o.TipoEnsino = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.TipoEnsino)
            o.TipoCusto = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.TipoCusto)
            o.IdEscola = DataRows.Try(oL, D_POCEAbateBensValores.Columns.IdEscola)
            o.CodigoEscola = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.CodigoEscola)
            o.ContaRefletida = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.ContaRefletida)
            o.ContaSNC = DataRows.Try(Of String)(oL, D_POCEAbateBensValores.Columns.ContaSNC)


            lst.Add(o)

        Next

        Return lst

    End Function

    ''' <summary>
    ''' Loads the class links of several write-off headers, grouped by value row id. Example: header
    ''' 3 owning value rows 5 and 7 gives keys 5 and 7, each with its own class list.
    ''' </summary>
    Public Function CarregaDcTurmasAbateBens(LstFkAbateBens As List(Of Integer)) As Dictionary(Of Integer, List(Of DTOTurmas))

        Dim lst As New Dictionary(Of Integer, List(Of DTOTurmas))

        ' An empty id list returns an empty dictionary without building an empty IN clause.
        If LstFkAbateBens.Count = 0 Then
            Return lst
        End If

        Dim sSQL = DB.Select.From(D_POCEAbateBensTurmas.Schema).BuildSqlStatement

        ' The filter is on header ids, while grouping below is on value row id, so one dictionary
        ' can serve many headers.
        sSQL &= "WHERE " & D_POCEAbateBensTurmas.Columns.FK_POCEAbateBens & " IN " & UtilService.BuildIN(LstFkAbateBens, "")

        Dim Tabela = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        For Each oL As DataRow In Tabela.Rows

            Dim IdTurma As Integer = DataRows.Try(oL, D_POCEAbateBensTurmas.Columns.IdTurma)
            Dim Fk_POCEAbateBensValores As Integer = DataRows.Try(oL, D_POCEAbateBensTurmas.Columns.FK_POCEAbateBensValores)
            Dim IdEscola As Integer = DataRows.Try(oL, D_POCEAbateBensTurmas.Columns.IdEscola)
            Dim IdAnoEscolar As Integer = DataRows.Try(oL, D_POCEAbateBensTurmas.Columns.IdAnoEscolar)
            Dim Turma As String = DataRows.Try(Of String)(oL, D_POCEAbateBensTurmas.Columns.Turma)
            Dim PK_POCEAbateBensTurmas As Integer = DataRows.Try(oL, D_POCEAbateBensTurmas.Columns.PK_POCEAbateBensTurmas)

            ' The first class row seen for a value row creates its list; later ones append to it.
            If Not lst.ContainsKey(Fk_POCEAbateBensValores) Then
                lst.Add(Fk_POCEAbateBensValores, New List(Of DTOTurmas))
            End If

            ' The last DTOTurmas argument is always 0 here.
            lst(Fk_POCEAbateBensValores).Add(New DTOTurmas(PK_POCEAbateBensTurmas, IdTurma, IdEscola, IdAnoEscolar, Turma, 0))

        Next

        Return lst

    End Function

    ''' <summary>
    ''' Loads subject links the same way as the class loader: filtered by header ids, grouped by
    ''' value row id.
    ''' </summary>
    Public Function CarregaDcDisciplinasAbateBens(LstFkAbateBens As List(Of Integer)) As Dictionary(Of Integer, List(Of DTODisciplina))

        Dim lst As New Dictionary(Of Integer, List(Of DTODisciplina))

        ' An empty id list returns an empty dictionary without querying.
        If LstFkAbateBens.Count = 0 Then
            Return lst
        End If

        Dim sSQL = DB.Select.From(D_POCEAbateBensDisciplinas.Schema).BuildSqlStatement

        sSQL &= "WHERE " & D_POCEAbateBensDisciplinas.Columns.FK_AbateBens & " IN " & UtilService.BuildIN(LstFkAbateBens, "")

        Dim Tabela = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        For Each oL As DataRow In Tabela.Rows

            Dim IdDisciplina As Integer = DataRows.Try(oL, D_POCEAbateBensDisciplinas.Columns.IdDisciplina)
            Dim Fk_AbateBensValores As Integer = DataRows.Try(oL, D_POCEAbateBensDisciplinas.Columns.FK_POCEAbateBensValores)
            Dim IdEscola As Integer = DataRows.Try(oL, D_POCEAbateBensDisciplinas.Columns.IdEscola)
            Dim Disciplina As String = DataRows.Try(Of String)(oL, D_POCEAbateBensDisciplinas.Columns.Disciplina)
            Dim PK_AbateBensDisciplinas As Integer = DataRows.Try(oL, D_POCEAbateBensDisciplinas.Columns.PK_POCEAbateBensDisciplinas)

            If Not lst.ContainsKey(Fk_AbateBensValores) Then
                lst.Add(Fk_AbateBensValores, New List(Of DTODisciplina))
            End If

            lst(Fk_AbateBensValores).Add(New DTODisciplina(PK_AbateBensDisciplinas, IdDisciplina, IdEscola, Disciplina))

        Next

        Return lst

    End Function

    ''' <summary>
    ''' Clears a write-off header's detail rows: class and subject links first, then the value rows
    ''' they point to. The header row itself is kept; 0 deletes nothing.
    ''' </summary>
    Public Sub ApagaAbateBensValores(FkAbateBens As Integer)

        If FkAbateBens = 0 Then
            Exit Sub
        End If

        ActiveRecord(Of D_POCEAbateBensTurmas).Delete(D_POCEAbateBensTurmas.Columns.FK_POCEAbateBens, FkAbateBens)
        ActiveRecord(Of D_POCEAbateBensDisciplinas).Delete(D_POCEAbateBensDisciplinas.Columns.FK_AbateBens, FkAbateBens)
        ActiveRecord(Of D_POCEAbateBensValores).Delete(D_POCEAbateBensValores.Columns.Fk_AbateBens, FkAbateBens)

    End Sub

    ''' <summary>
    ''' Saves a month's write-off as a full replacement and returns the header id. An existing
    ''' header for Ano/Mes keeps its id and loses all detail rows before Lst is reinserted. A
    ''' missing header is created and its new id is used. Class and subject rows are cleared but not
    ''' written here, so callers that keep them must write them again afterwards.
    ''' </summary>
    Public Function GravaAbateBens(IdEscola As Integer, Ano As Integer, Mes As Integer, Lst As List(Of DTOAbateBens), Utilizador As String) As Integer

        SyncLock _semaforo
            Dim FkAbateBens As Integer = DevIdAbateBens(Ano, Mes)

            ' With id 0 this gives an unsaved header to fill in; otherwise the stored one, whose
            ' creation audit fields are reused below.
            Dim o As New D_POCEAbateBens(FkAbateBens)

            'apaga todos os itens do abate de bens que pertencem ao Fk_AbateBensValores dos bens selecionados
            ApagaAbateBensValores(FkAbateBens)

            o.Ano = Ano
            o.Mes = Mes
            o.FK_Escola = IdEscola


            If FkAbateBens > 0 Then
                ' Existing headers go through the static Update, which keeps CreatedOn/CreatedBy
                ' and stamps the current time and Utilizador as modification data.
                D_POCEAbateBens.Update(FkAbateBens, o.Ano, o.Mes, o.FK_Escola, o.CreatedOn, o.CreatedBy, Date.Now, Utilizador, o.DeletedOn, o.DeletedBy)
            Else
                o.Save(Utilizador)
            End If

            ' Read after saving so a newly created header's id is the one given to every value
            ' row.
            FkAbateBens = o.PK_POCEAbateBens

            'insere os bens selecionados para o abate de bens
            For Each item In Lst

                Dim oItem As New D_POCEAbateBensValores
                oItem.Fk_AbateBens = FkAbateBens
                oItem.ValorAq = item.ValorAq
                oItem.Classe6 = item.Classe6
                oItem.ContaAmort = item.Classe48
                oItem.ClPatrimonial = item.ClPatrimonial
                oItem.CentroCustos = item.CentroCustos
                oItem.ValorLiquido = item.ValorLiquido
                oItem.NumAlunos = item.NumAlunos
                oItem.Percentagem = item.Percent
                oItem.FkInventario = item.IdInventario
                oItem.NumInventario = item.NumInventario
                oItem.CodAbate = item.CodAbate
                oItem.DescricaoCodAbate = item.DescricaoCodAbate
                oItem.AmortAnoAnterior = item.AmortAnoAnterior
                oItem.AmortMesAnterior = item.AmortMesAnterior
                oItem.CodNivel1 = item.CodNivel1
                oItem.CodNivel2 = item.CodNivel2
                oItem.CodNivel3 = item.CodNivel3
                oItem.CodNivel4 = item.CodNivel4
                oItem.CodNivel5 = item.CodNivel5
                oItem.Nivel1 = item.Nivel1
                oItem.Nivel2 = item.Nivel2
                oItem.Nivel3 = item.Nivel3
                oItem.Nivel4 = item.Nivel4
                oItem.Nivel5 = item.Nivel5
                oItem.NivelEnsino = item.NivelEnsino
                oItem.TipoEnsino = item.TipoEnsino
                oItem.TipoCusto = item.TipoCusto
                oItem.IdEscola = item.IdEscola
                oItem.ContaRefletida = item.ContaRefletida
                ' An empty reflected account is derived from CodNivel1 and TipoCusto. The derived
                ' value is stored and also written back to the item.
                If item.ContaRefletida = "" Then
                    item.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(item.CodNivel1, item.TipoCusto)
                    oItem.ContaRefletida = item.ContaRefletida
                End If
                oItem.CodigoEscola = item.CodigoEscola
                oItem.ContaSNC = item.ContaSNC

                oItem.Save(Utilizador)

            Next

            ' Returns the header id, which is the same as FkAbateBens after the assignment above.
            Return o.PK_POCEAbateBens

        End SyncLock

    End Function

    ''' <summary>
    ''' Reverses each live posting package linked to a write-off header, the same way as the
    ''' acquisition reversal. No CodigoTipoLancamento filter is applied, so every non-reversal row
    ''' of the header counts.
    ''' </summary>
    Public Sub AnulaLancamentosAbateBens(FkAbateBens As Integer, IdEscola As Integer,
                                         UtilizadorLog As String, DataMovimento As Date)

        If FkAbateBens = 0 Then
            Exit Sub
        End If

        Dim uService As New UtilService

        ' Only the posting table for the year of DataMovimento is searched.
        Dim oTable = UtilsSNCService.GetTableNameLancamentosPOC(DataMovimento.Year)

        SyncLock _semaforo
            Dim sSQL = DB.Select(oTable._NomeTabelaPCampos + "NumeroLancamento", oTable._NomeTabelaPCampos + "AnoEconomico", oTable._NomeTabelaPCampos + "DataLancamento").From(oTable._NomeTabela).BuildSqlStatement
            sSQL &= "WHERE " & oTable._NomeTabelaPCampos & "Fk_AbateBens =@FkAbateBens "
            sSQL &= "AND (" & oTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL OR " & oTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC =0) "
            ' Grouping yields one row per package, so each package is reversed once.
            sSQL &= "GROUP BY " & oTable._NomeTabelaPCampos & "NumeroLancamento, " & oTable._NomeTabelaPCampos & "AnoEconomico, " & oTable._NomeTabelaPCampos & "DataLancamento"

            Dim Tabela = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FkAbateBens", FkAbateBens))
            ' No live packages means there is nothing to reverse.
            If Tabela.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim oService As New ContasService

            For Each oL As DataRow In Tabela.Rows

                Dim PK_LancamentoPOC As Integer = DataRows.Try(oL, "NumeroLancamento")
                Dim AnoEconomico As Integer = DataRows.Try(oL, "AnoEconomico")

                ' A zero package number or year is skipped rather than reversed.
                If PK_LancamentoPOC = 0 Then
                    Continue For
                ElseIf AnoEconomico = 0 Then
                    Continue For
                End If

                ' Every package is reversed with the caller's DataMovimento, not the row's own
                ' posting date.
                oService.AnularPacoteLancamentos(DataMovimento, AnoEconomico, IdEscola, PK_LancamentoPOC,
                                                 UtilizadorLog, Nothing)

            Next

        End SyncLock

    End Sub

#End Region

End Class
End Namespace
