' Reads and writes student expense records in the accounting database. Each header row in
' M_DespesaAlunos belongs to a school, an economic year and an expense group, and owns value rows
' in M_DespesaAlunosValores. Read methods turn rows into DTOs, with GetGruposDespesa mapping group
' keys to descriptions. GetDetalhesDespesaAluno loads the value rows of many headers in one query
' and then adds the RDF number and payment date from the linked charges. Value rows point to their
' header by key, which SaveDespesaAluno writes back into the caller's DTO, and DeleteDespesaAluno
' removes the value rows before the header.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL

''' <summary>
''' Keeps no state between calls; every method runs its own queries against the accounting
''' connection.
''' </summary>
Public Class DespesaAlunoService
    ''' <summary>
    ''' Returns only the headers of one school and economic year, without value rows. Group
    ''' descriptions come from one dictionary loaded per call, and a group key missing from it gives
    ''' an empty description.
    ''' </summary>
    Public Function GetListaDespesaAluno(idEscola As Integer, anoEconomico As Integer) As List(Of DALDTOs.DTODespesaAluno)
        Dim lst As New List(Of DALDTOs.DTODespesaAluno)
        Dim dt As DataTable = DALContab.DB.Select().From(DALContab.M_DespesaAlunos.Schema).Where(DALContab.M_DespesaAlunos.Columns.AnoEconomico).IsEqualTo(anoEconomico).And(DALContab.M_DespesaAlunos.Columns.FK_escola).IsEqualTo(idEscola).ExecuteDataSet.Tables(0)
        ' Returning here skips loading the group dictionary when nothing matched; the caller gets
        ' an empty list, not Nothing.
        If dt.Rows.Count = 0 Then Return lst
        Dim dicDespesas = GetGruposDespesa()
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos, 0)
            Dim fkGrupoDespesaAluno As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.FK_GrupoDespesaAluno, 0)
            Dim anoLetivo As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.AnoLetivo, 0)
            Dim descricao As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Descricao, "")
            Dim observacoes As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Observacoes, "")
            Dim descricaoDespesa As String = If(dicDespesas.ContainsKey(fkGrupoDespesaAluno), dicDespesas(fkGrupoDespesaAluno), "")
            lst.Add(New DALDTOs.DTODespesaAluno(pk, fkGrupoDespesaAluno, descricao, descricaoDespesa, observacoes, anoLetivo))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Loads one header by key, taking the group description through an inner join aliased as
    ''' grupo. A header whose group row is missing therefore returns Nothing, the same as an unknown
    ''' key.
    ''' </summary>
    Public Function GetDespesaAluno(pkDespesa As Integer) As DALDTOs.DTODespesaAlunoDetalhes
        Dim tbl As DataTable = DALContab.DB.Select(DALContab.Tables.M_DespesaAlunos & ".*", DALContab.M_GrupoDespesaAluno.DescricaoColumn.QualifiedName & " AS grupo").From(DALContab.M_DespesaAlunos.Schema).InnerJoin(DALContab.M_GrupoDespesaAluno.PK_GrupoDespesaAlunoColumn, DALContab.M_DespesaAlunos.FK_GrupoDespesaAlunoColumn).Where(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos).IsEqualTo(pkDespesa).ExecuteDataSet().Tables(0)

        If tbl.Rows.Count = 0 Then Return Nothing

        Dim dr = tbl.Rows(0)

        Dim pk As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos, 0)
        Dim fkGrupoDespesaAluno As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.FK_GrupoDespesaAluno, 0)
        Dim anoLetivo As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.AnoLetivo, 0)
        Dim descricao As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Descricao, "")
        Dim observacoes As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Observacoes, "")
        ' Reads the column aliased as grupo in the select list above, so that alias and this name
        ' must change together.
        Dim descricaoDespesa As String = dr.Try("grupo", "")


        ' Uses the single-key overload, so these details also carry the RDF number and payment
        ' date of their charges.
        Dim lstDetalhes As List(Of DALDTOs.DTODespesaAluno.Detalhes) = GetDetalhesDespesaAluno(pkDespesa)

        Dim desp = New DALDTOs.DTODespesaAluno(pk, fkGrupoDespesaAluno, descricao, descricaoDespesa, observacoes, anoLetivo)

        Return New DALDTOs.DTODespesaAlunoDetalhes(desp, lstDetalhes)
    End Function

    ''' <summary>
    ''' Finds the newest other header with the same school, economic year, group and school year
    ''' that has at least one value row. The inner join drops headers without value rows, the
    ''' descending key order with TOP 1 keeps the highest key, and pkDespesaIgnorar leaves out the
    ''' header being edited. Example: headers 10 and 12 both have values and 12 is ignored, so 10 is
    ''' returned.
    ''' </summary>
    Public Function GetUtimaDespesaAlunoComDados(idEscola As Integer, anoEconomico As Integer, fkGrupoDespesa As Integer, anoLetivo As Integer, pkDespesaIgnorar As Integer) As DALDTOs.DTODespesaAluno
        Dim dt As DataTable = DALContab.DB.Select("TOP 1 " & DALContab.Tables.M_DespesaAlunos & ".*").From(DALContab.M_DespesaAlunos.Schema).InnerJoin(DALContab.M_DespesaAlunosValores.FK_DespesaAlunoColumn, DALContab.M_DespesaAlunos.PK_DespesaAlunosColumn).Where(DALContab.M_DespesaAlunos.Columns.AnoEconomico).IsEqualTo(anoEconomico).And(DALContab.M_DespesaAlunos.Columns.FK_escola).IsEqualTo(idEscola).And(DALContab.M_DespesaAlunos.Columns.FK_GrupoDespesaAluno).IsEqualTo(fkGrupoDespesa).And(DALContab.M_DespesaAlunos.Columns.AnoLetivo).IsEqualTo(anoLetivo).And(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos).IsNotEqualTo(pkDespesaIgnorar).OrderDesc(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos).ExecuteDataSet.Tables(0)
        If dt.Rows.Count = 0 Then Return Nothing

        Dim dicDesp As Dictionary(Of Integer, String) = GetGruposDespesa()
        Dim dr = dt.Rows(0)

        Dim pk As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.PK_DespesaAlunos, 0)
        Dim fkGrupoDespesaAluno As Integer = dr.Try(DALContab.M_DespesaAlunos.Columns.FK_GrupoDespesaAluno, 0)
        Dim descricao As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Descricao, "")
        Dim observacoes As String = dr.Try(DALContab.M_DespesaAlunos.Columns.Observacoes, "")
        Dim descricaoDespesa As String = If(dicDesp.ContainsKey(fkGrupoDespesaAluno), dicDesp(fkGrupoDespesaAluno), "")

        ' The school year passed in is used for the result, which matches the stored one because
        ' the query filters on it.
        Return New DALDTOs.DTODespesaAluno(pk, fkGrupoDespesaAluno, descricao, descricaoDespesa, observacoes, anoLetivo)
    End Function

    ''' <summary>
    ''' Reads the whole group table on every call; assigning through the indexer means a repeated
    ''' key overwrites the earlier entry instead of throwing.
    ''' </summary>
    Public Function GetGruposDespesa() As Dictionary(Of Integer, String)
        Dim dic As New Dictionary(Of Integer, String)
        Dim dt As DataTable = DALContab.DB.Select().From(DALContab.M_GrupoDespesaAluno.Schema).ExecuteDataSet.Tables(0)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try(DALContab.M_GrupoDespesaAluno.Columns.PK_GrupoDespesaAluno, 0)
            Dim descricao As String = dr.Try(DALContab.M_GrupoDespesaAluno.Columns.Descricao, "")
            dic(pk) = descricao
        Next
        Return dic
    End Function

    Public Function SaveGrupoDespesa(pk As Integer, descricao As String, utilizadorLog As String) As Integer
        Dim itm As New DALContab.M_GrupoDespesaAluno(pk)
        itm.Descricao = descricao
        ' The key is read from the record after Save, so the caller gets the key the row was
        ' stored under.
        itm.Save(utilizadorLog)
        Return itm.PK_GrupoDespesaAluno
    End Function

    Public Function GetDetalhesDespesaAluno(idDespesaAluno As Integer) As List(Of DALDTOs.DTODespesaAluno.Detalhes)
        ' Wraps the key in a one-element list so both overloads share one query and the charge
        ' enrichment.
        Return GetDetalhesDespesaAluno(New Integer() {idDespesaAluno}.ToList)
    End Function
    ''' <summary>
    ''' Groups details by the key of their header. Headers without value rows get no entry, so
    ''' callers must check ContainsKey before indexing.
    ''' </summary>
    Public Function GetDicDetalhesDespesaAluno(lstIdDespesaAluno As List(Of Integer)) As Dictionary(Of Integer, List(Of DALDTOs.DTODespesaAluno.Detalhes))
        Dim dic As New Dictionary(Of Integer, List(Of DALDTOs.DTODespesaAluno.Detalhes))
        Dim lst = GetDetalhesDespesaAluno(lstIdDespesaAluno)

        For Each itm In lst
            If Not dic.ContainsKey(itm.Fk_DespesaAluno) Then
                dic.Add(itm.Fk_DespesaAluno, New List(Of DALDTOs.DTODespesaAluno.Detalhes))
            End If
            dic(itm.Fk_DespesaAluno).Add(itm)
        Next
        Return dic
    End Function

    Public Function GetDetalhesDespesaAluno(lstIdDespesaAluno As List(Of Integer)) As List(Of DALDTOs.DTODespesaAluno.Detalhes)
        Dim lstDetalhes As New List(Of DALDTOs.DTODespesaAluno.Detalhes)

        ' An empty key list returns at once, so no query with an empty IN list is ever built.
        If lstIdDespesaAluno.Count = 0 Then Return lstDetalhes

        Dim sSql As String = DALContab.DB.Select().From(DALContab.M_DespesaAlunosValores.Schema).BuildSqlStatement
        ' The filter is added as raw SQL text after the statement built by the query builder, with
        ' the IN list made from the integer keys.
        sSql &= "WHERE " & DALContab.M_DespesaAlunosValores.Columns.FK_DespesaAluno & " IN " & UtilService.BuildIN(lstIdDespesaAluno, "")
        Dim dt As DataTable = sql.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, sql.EmptyParam)


        Dim lstIdEncargos As New List(Of Integer)
        Dim lstPkAluno As New List(Of Integer)

        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.PK_DespesaAlunosValores, 0)
            Dim fkAluno As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.FkAluno, 0)
            Dim fkFornecedor As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.FkFornecedor, 0)
            Dim nome As String = dr.Try(DALContab.M_DespesaAlunosValores.Columns.Nome, "")
            Dim fkEncargo As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.FkEncargo, 0)
            Dim processo As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.NumProcesso, 0)
            Dim anoLetivo = 0
            Dim anoTurma As String = dr.Try(DALContab.M_DespesaAlunosValores.Columns.AnoTurma, "")


            Dim valor As Double = dr.Try(DALContab.M_DespesaAlunosValores.Columns.Valor, 0.0)
            Dim fkDespesaAluno As Integer = dr.Try(DALContab.M_DespesaAlunosValores.Columns.FK_DespesaAluno, 0)
            lstDetalhes.Add(New DALDTOs.DTODespesaAluno.Detalhes(pk, fkDespesaAluno, processo, nome, valor, anoLetivo, anoTurma, fkAluno, fkEncargo, fkFornecedor, Nothing))

            ' Only positive charge keys are collected, so value rows without a charge never cause
            ' a charge lookup.
            If fkEncargo > 0 Then lstIdEncargos.Add(fkEncargo)
            lstPkAluno.Add(fkAluno)
        Next

        Dim dicEncargos As New Dictionary(Of Integer, DALDTOs.DTOEncargo)
        If lstIdEncargos.Count > 0 Then
            Dim encargoSrv As New EncargosService
            Dim lstEncargos = encargoSrv.GetEncargo(lstIdEncargos, False)
            ' Several value rows can point to the same charge, so repeated charge keys must not
            ' make the dictionary fail.
            dicEncargos = lstEncargos.ToDictionaryIgnoreDuplicates(Function(x) x.PK_Encargo, Function(y) y)
        End If

        If dicEncargos.Count > 0 Then


            ' The detail objects are changed in place, so the entries already in the returned list
            ' get the RDF number. The payment date is set only when the charge's date is a valid
            ' date; otherwise it keeps the Nothing passed to the constructor.
            For Each det In lstDetalhes
                If dicEncargos.ContainsKey(det.FkEncargo) Then
                    Dim encargo = dicEncargos(det.FkEncargo)
                    det.RDF = encargo.Numero_RDF
                    If IsDate(encargo.Data_Pagamento) Then
                        det.DataPagamento = UtilService.CDateMinha(encargo.Data_Pagamento)
                    End If
                End If
            Next
        End If

        Return lstDetalhes
    End Function


    ''' <summary>
    ''' Deletes stored value rows of a header whose keys are absent from the edited list. Example:
    ''' stored keys 5, 6 and 7 and a list with keys 5, 7 and 0 delete row 6 only. Header key 0 means
    ''' there is nothing stored to compare, so the method exits.
    ''' </summary>
    Public Sub RemoveOsQueNaoEstaoPresentes(lst As List(Of DALDTOs.DTODespesaAluno.Detalhes), fkDespesa As Integer)
        If fkDespesa = 0 Then Exit Sub
        'carrega os detalhes que estavam na BD 
        '                        compara com os que não existiam  de seguida
        Dim dt As DataTable = DALContab.DB.Select(DALContab.M_DespesaAlunosValores.Columns.PK_DespesaAlunosValores).From(DALContab.M_DespesaAlunosValores.Schema).Where(DALContab.M_DespesaAlunosValores.Columns.FK_DespesaAluno).IsEqualTo(fkDespesa).ExecuteDataSet.Tables(0)
        Dim lstExistentes As List(Of Integer) = DataTables.ColumnAsList(Of Integer)(dt, DALContab.M_DespesaAlunosValores.Columns.PK_DespesaAlunosValores)
        Dim lstDespesasRemovidos As New List(Of Integer)

        ' A HashSet makes each membership check constant time, whatever the size of the edited
        ' list.
        Dim hsPresentes = New HashSet(Of Integer)(lst.Select(Function(x) x.Pk_DespesaAlunoValor))
        For Each jaExiste In lstExistentes
            If Not hsPresentes.Contains(jaExiste) Then
                lstDespesasRemovidos.Add(jaExiste)
            End If
        Next
        ' The DELETE runs only when something was removed, so an empty IN list is never sent.
        If lstDespesasRemovidos.Count > 0 Then
            Dim sSql As String = "DELETE FROM " & DALContab.Tables.M_DespesaAlunosValores & " WHERE " & DALContab.M_DespesaAlunosValores.Columns.PK_DespesaAlunosValores & " IN " & UtilService.BuildIN(lstDespesasRemovidos, "")
            sql.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, sql.EmptyParam)
        End If
    End Sub
    ''' <summary>
    ''' The header key is written back through ByRef info, so the caller can put it into
    ''' Fk_DespesaAluno of each detail before saving details.
    ''' </summary>
    Public Function SaveDespesaAluno(idEscola As Integer, anoEconomico As Integer, ByRef info As DALDTOs.DTODespesaAluno, utilizadorLOG As String) As Integer
        Dim itm As New DALContab.M_DespesaAlunos(info.Pk_DespesaAluno)
        itm.AnoEconomico = anoEconomico
        itm.FK_escola = idEscola
        itm.AnoLetivo = info.AnoLetivo
        itm.Descricao = info.Descricao
        itm.Observacoes = info.Observacoes
        ' The DTO's FkDescricaoDespesa is what is stored as the group foreign key.
        itm.FK_GrupoDespesaAluno = info.FkDescricaoDespesa
        itm.Save(utilizadorLOG)
        info.Pk_DespesaAluno = itm.PK_DespesaAlunos
        Return itm.PK_DespesaAlunos
    End Function

    ''' <summary>
    ''' Writes one value row and returns its key through ByRef info as well; Fk_DespesaAluno must
    ''' already hold the saved header key.
    ''' </summary>
    Public Function SaveDespesaAlunoDetalhes(ByRef info As DALDTOs.DTODespesaAluno.Detalhes, utilizadorLOG As String) As Integer
        Dim itm As New DALContab.M_DespesaAlunosValores(info.Pk_DespesaAlunoValor)
        itm.FkEncargo = info.FkEncargo
        itm.FkFornecedor = info.FkFornecedorAluno
        itm.FkAluno = info.FkAluno
        itm.NumProcesso = info.Processo
        itm.Valor = info.Valor
        itm.Nome = info.Nome
        itm.AnoTurma = info.AnoTurma
        itm.FK_DespesaAluno = info.Fk_DespesaAluno
        itm.Save(utilizadorLOG)
        info.Pk_DespesaAlunoValor = itm.PK_DespesaAlunosValores
        Return itm.PK_DespesaAlunosValores
    End Function

    ''' <summary>
    ''' Removes one value row by key and leaves its header untouched.
    ''' </summary>
    Public Sub DeleteDespesaAlunoValor(pkDespesaAlunoValor As Integer)
        DALContab.M_DespesaAlunosValores.Delete(pkDespesaAlunoValor)
    End Sub

    Public Sub DeleteDespesaAluno(pkDespesaAluno As Integer)
        ' Value rows are deleted first, with the header key passed as a parameter, so the header
        ' is never removed while rows still point to it.
        Dim sSql As String = "DELETE FROM " & DALContab.Tables.M_DespesaAlunosValores
        sSql &= " WHERE " & DALContab.M_DespesaAlunosValores.Columns.FK_DespesaAluno & "=@pkDespesaAluno "
        sql.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql,
              sql.Parameter("pkDespesaAluno", pkDespesaAluno))
        DALContab.M_DespesaAlunos.Delete(pkDespesaAluno)
    End Sub

    ''' <summary>
    ''' Deletion is allowed only when none of the header's value rows has a charge key above 0. Rows
    ''' without a charge do not block it, and DeleteDespesaAluno removes them. TOP 1 is enough
    ''' because only existence matters.
    ''' </summary>
    Public Function PodeApagarDespesa(pkDespesaAluno As Integer) As Boolean
        Dim dt As DataTable = DALContab.DB.Select("TOP 1 " & DALContab.M_DespesaAlunosValores.Columns.PK_DespesaAlunosValores).From(DALContab.M_DespesaAlunosValores.Schema).Where(DALContab.M_DespesaAlunosValores.Columns.FK_DespesaAluno).IsEqualTo(pkDespesaAluno).And(DALContab.M_DespesaAlunosValores.Columns.FkEncargo).IsGreaterThan(0).ExecuteDataSet.Tables(0)
        Return dt.Rows.Count = 0
    End Function

End Class

End Namespace
