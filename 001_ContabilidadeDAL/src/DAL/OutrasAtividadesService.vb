' Builds and saves a three-tier set of account codes for "other activities": first an activity,
' then each education level under it, then each cost type under that level. Each read method
' merges a fixed list held in code (activities, levels or cost types) with the rows saved in
' D_POCEOutrasAtiv, D_POCEOutrasAtivTipoEnsino or D_POCEOutrasAtivTipoEnsCusto. The result has one
' entry per list item, with PK 0 where nothing is saved. AtribuirCodigosContas walks those merged
' lists from the top down and inserts the missing rows, passing each new parent key to the
' children. All queries filter by second-level code and school year, joining through the parent
' tables.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
    ''' <summary>
    ''' Holds no fields. Every call rebuilds its lists and queries the database again, so results
    ''' never carry over between calls.
    ''' </summary>
    Public Class OutrasAtividadesService

        ''' <summary>
        ''' The list is fixed in code with a single entry, description plus code "961", for any
        ''' caller and any year.
        ''' </summary>
        Public Function GetSegundoNivel() As List(Of DTOPOCEAnaliticaSegundoNivel)
            Dim ret As New List(Of DTOPOCEAnaliticaSegundoNivel)

            ret.Add(New DTOPOCEAnaliticaSegundoNivel("Projetos e Outras Atividades", "961"))

            Return ret
        End Function

        ''' <summary>
        ''' Activity ids, names and provisional two-digit codes are held in the DTO's level fields
        ''' (_PKNivelEnsino, _NomeNivelEnsino, _CodigoConta). List order is the order callers
        ''' iterate, and ids do not follow it: 2015 yields 9 entries ending with id 9/"99", while
        ''' 2016 yields 10, with id 10/"09" placed before id 9/"99".
        ''' </summary>
        Private Function GetAtividades(ByVal AnoLetivo As Integer) As List(Of DTOPOCENiveisEnsino)
            Dim ret As New List(Of DTOPOCENiveisEnsino)

            ret.Add(New DTOPOCENiveisEnsino(1, "Desporto Escolar", "01"))
            ret.Add(New DTOPOCENiveisEnsino(2, "Projetos e Atividades na Área da Saúde", "02"))
            ret.Add(New DTOPOCENiveisEnsino(3, "Projetos e Atividades Culturais", "03"))
            ret.Add(New DTOPOCENiveisEnsino(4, "Projetos e Atividades Desportivas", "04"))
            ret.Add(New DTOPOCENiveisEnsino(5, "Projetos e Atividades na Área do Ambiente", "05"))
            ret.Add(New DTOPOCENiveisEnsino(6, "Projetos e Atividades na Área das TIC", "06"))
            ret.Add(New DTOPOCENiveisEnsino(7, "Projetos e Atividades na Área de Intercâmbio - Portugal", "07"))
            ret.Add(New DTOPOCENiveisEnsino(8, "Projetos e Atividades na Área de Intercâmbio - Estrangeiro", "08"))
            ' The entry exists only from school year 2016 onward. Saved rows for activity 10 in
            ' earlier years are therefore dropped by GetCustoAtividades.
            If AnoLetivo >= 2016 Then
                ret.Add(New DTOPOCENiveisEnsino(10, "Orçamento participativo", "09"))
            End If
            ret.Add(New DTOPOCENiveisEnsino(9, "Outros Custos com Projetos e Atividades não Identificadas", "99"))
            Return ret
        End Function

        ''' <summary>
        ''' The five education levels use ids 1 to 5, and each provisional code is the id written as
        ''' text.
        ''' </summary>
        Private Function GetNiveis() As List(Of DTOPOCENiveisEnsino)

            Dim ret As New List(Of DTOPOCENiveisEnsino)

            ret.Add(New DTOPOCENiveisEnsino(1, "Ensino Pré-Escolar", "1"))
            ret.Add(New DTOPOCENiveisEnsino(2, "1º Ciclo do Ensino Básico", "2"))
            ret.Add(New DTOPOCENiveisEnsino(3, "2º Ciclo do Ensino Básico", "3"))
            ret.Add(New DTOPOCENiveisEnsino(4, "3º Ciclo do Ensino Básico", "4"))
            ret.Add(New DTOPOCENiveisEnsino(5, "Ensino Secundário", "5"))

            Return ret
        End Function

        ''' <summary>
        ''' Returns the levels from GetNiveis that are in use, keeping their original order.
        ''' Example: in-use ids {2, 3, 5} give 1º Ciclo, 2º Ciclo and Secundário, while an empty set
        ''' gives an empty list.
        ''' </summary>
        Public Function GetNiveisDisponiveisNoAno(ByVal AnoLectivo As Integer, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean, Optional ByVal NiveisAIncluir As IEnumerable(Of Integer) = Nothing) As List(Of DTOPOCENiveisEnsino)
            ' With no explicit ids, EscolaService is asked for the levels in use in the year under
            ' the four flags. Its dictionary values are flattened and de-duplicated. Ids passed in
            ' NiveisAIncluir are used as given, and the flags are then ignored.
            Dim niveisUsadosnoAno = If(IsNothing(NiveisAIncluir), New EscolaService().DaNiveisEnsinoEmUsoNoAno(AnoLectivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA).Values.SelectMany(Function(x) x).Distinct(), NiveisAIncluir)

            Dim niveis = GetNiveis()
            ' Ids in the set that lie outside 1 to 5 match nothing and are simply ignored.
            niveis.RemoveAll(Function(x) Not niveisUsadosnoAno.Contains(x._PKNivelEnsino))
            Return niveis
        End Function

        ''' <summary>
        ''' For each activity of the year, looks for a saved row with the same activity id. If one
        ''' exists, its PK, confirmed code and provisional code are used. Otherwise PK stays 0, the
        ''' confirmed code stays empty and the provisional code comes from the fixed list. The name
        ''' always comes from the fixed list. Example: activity 3 saved with PK 17 and code "X"
        ''' gives (17, 3, name, "X", "X").
        ''' </summary>
        Public Function GetCustoAtividades(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer) As List(Of DTOPOCECustoOutraAtividade)
            Dim ret As New List(Of DTOPOCECustoOutraAtividade)
            Dim gravadas = GetCustoAtividadesGravados(CodigoPocSegundoNivel, AnoLetivo)
            Dim Rowcount As Integer = 1

            For Each atividade In GetAtividades(AnoLetivo)
                Dim IDAtividade = atividade._PKNivelEnsino
                Dim PK = 0
                Dim CodigoConta = ""
                Dim CodigoContaProv = atividade._CodigoConta
                ' If several saved rows share an activity id, the first one returned by the query
                ' wins.
                Dim actividade = (From o In gravadas
                                  Where o._FKAtividade = IDAtividade
                                  Select o).FirstOrDefault
                If actividade IsNot Nothing Then
                    PK = actividade._PKPOCECustoAtividade
                    CodigoConta = actividade._CodigoConta
                    CodigoContaProv = actividade._CodigoContaProvisorio
                End If
                ret.Add(New DTOPOCECustoOutraAtividade(PK, IDAtividade, atividade._NomeNivelEnsino, CodigoConta, CodigoContaProv))
                Rowcount += 1
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Reads the saved activity rows for one second-level code and year. Both code arguments
        ''' come from the same column, CodigoPOCAtividade, so for saved rows the confirmed and
        ''' provisional codes are always equal.
        ''' </summary>
        Private Function GetCustoAtividadesGravados(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer) As List(Of DTOPOCECustoOutraAtividade)
            Dim ret As New List(Of DTOPOCECustoOutraAtividade)

            Dim dt = DB.Select().From(D_POCEOutrasAtiv.Schema).Where(D_POCEOutrasAtiv.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).And(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet
            For Each row As DataRow In dt.Tables(0).Rows
                ret.Add(New DTOPOCECustoOutraAtividade(DataRows.Try(row, "PK_PoceOutraAtiv", 0), DataRows.Try(row, "Atividade", 0), DataRows.Try(row, "DescricaoAtividade", ""), DataRows.Try(row, "CodigoPOCAtividade", ""), DataRows.Try(row, "CodigoPOCAtividade", "")))
            Next


            Return ret
        End Function

        ''' <summary>
        ''' Applies the same merge as GetCustoAtividades one tier down, for a single activity,
        ''' matching on level id. Passing Nothing makes the level list always come from
        ''' EscolaService under the four flags. An unsaved level's provisional code is therefore its
        ''' id as text, e.g. "4".
        ''' </summary>
        Public Function GetCustoAtividadeTipoEnsino(ByVal CodigoPocSegundoNivel As String, ByVal IDAtividade As Integer, ByVal AnoLetivo As Integer, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean) As List(Of DTOPOCECustoOutraAtivTipoEnsino)
            Dim ret As New List(Of DTOPOCECustoOutraAtivTipoEnsino)
            Dim gravadas = GetCustoAtividadeTipoEnsinoGravadas(CodigoPocSegundoNivel, IDAtividade, AnoLetivo)

            Dim Rowcount As Integer = 1

            For Each nivel In GetNiveisDisponiveisNoAno(AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA, Nothing)
                Dim IDNivelEnsino = nivel._PKNivelEnsino
                Dim PK = 0
                Dim CodigoConta = ""
                Dim CodigoContaProv = nivel._CodigoConta

                Dim tpensino = (From o In gravadas
                                Where o._FKNivelEnsino = IDNivelEnsino
                                Select o).FirstOrDefault
                If tpensino IsNot Nothing Then
                    PK = tpensino._PKPOCEOutraAtivTipoEns
                    CodigoConta = tpensino._CodigoConta
                    CodigoContaProv = tpensino._CodigoContaProvisorio
                End If
                ret.Add(New DTOPOCECustoOutraAtivTipoEnsino(PK, nivel._PKNivelEnsino, nivel._NomeNivelEnsino, CodigoConta, CodigoContaProv))
                Rowcount += 1
            Next
            Return ret
        End Function

        ''' <summary>
        ''' The level rows carry no year or second-level code of their own. They are joined to their
        ''' parent activity row so that activity id, year and code can be filtered, and only the
        ''' level table's columns are selected.
        ''' </summary>
        Private Function GetCustoAtividadeTipoEnsinoGravadas(ByVal CodigoPocSegundoNivel As String, ByVal IDAtividade As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCECustoOutraAtivTipoEnsino)
            Dim ret As New List(Of DTOPOCECustoOutraAtivTipoEnsino)

            Dim dt = DB.Select(D_POCEOutrasAtivTipoEnsino.Columns.PK_PoceOutraAtivTipoEnsino, D_POCEOutrasAtivTipoEnsino.Columns.FK_NivelEnsino, D_POCEOutrasAtivTipoEnsino.Columns.NomeNivelEnsino, D_POCEOutrasAtivTipoEnsino.Columns.CodigoPOCOutraAtivTipoEns).From(D_POCEOutrasAtivTipoEnsino.Schema)
            dt.InnerJoin(D_POCEOutrasAtiv.PK_PoceOutraAtivColumn, D_POCEOutrasAtivTipoEnsino.FK_PoceOutraAtivColumn).
                Where(D_POCEOutrasAtiv.Columns.Atividade).IsEqualTo(IDAtividade).
                And(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_POCEOutrasAtiv.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel)
            Dim dts = dt.ExecuteDataSet()
            For Each row As DataRow In dts.Tables(0).Rows
                ret.Add(New DTOPOCECustoOutraAtivTipoEnsino(DataRows.Try(row, "PK_PoceOutraAtivTipoEnsino", 0), DataRows.Try(row, "FK_NivelEnsino", 0), DataRows.Try(row, "NomeNivelEnsino", ""), DataRows.Try(row, "CodigoPOCOutraAtivTipoEns", ""), DataRows.Try(row, "CodigoPOCOutraAtivTipoEns", "")))

            Next
            Return ret

        End Function

        ''' <summary>
        ''' Merges the five fixed cost types with the saved cost rows of one level under one
        ''' activity. Unlike the other tiers, the provisional code passed on is always the
        ''' dictionary's code ("1" to "5"), even when a saved row exists, and a saved row only
        ''' supplies the PK and confirmed code.
        ''' </summary>
        Public Function GetCustoAtividadeTipoEnsinoCustos(ByVal CodigoPocSegundoNivel As String, ByVal IDNivelEnsino As Integer, ByVal IDAtividade As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)
            Dim ret As New List(Of DTOPOCETipoEnsinoCustos)
            Dim gravadas = GetCustoAtividadeTipoEnsinoGravados(CodigoPocSegundoNivel, IDNivelEnsino, IDAtividade, AnoLetivo)

            ' Each key is the cost type stored in the TipoCusto column. Its tuple holds the
            ' display name and the provisional account code, which equals the key.
            Dim OutrasAtividadesCustos As New Dictionary(Of String, Tuple(Of String, String))()
            OutrasAtividadesCustos.Add("1", Tuple.Create(Of String, String)("Pessoal Docente", "1"))
            OutrasAtividadesCustos.Add("2", Tuple.Create(Of String, String)("Pessoal N/ Docente", "2"))
            OutrasAtividadesCustos.Add("3", Tuple.Create(Of String, String)("Funcionamento", "3"))
            OutrasAtividadesCustos.Add("4", Tuple.Create(Of String, String)("Amortizações", "4"))
            OutrasAtividadesCustos.Add("5", Tuple.Create(Of String, String)("Outros", "5"))

            For Each custo In OutrasAtividadesCustos.Keys
                Dim TipoCusto = custo
                Dim PK = 0
                Dim CodigoConta = ""

                ' Matching compares TipoCusto as a string, so saved values must be exactly "1" to
                ' "5" to be found.
                Dim ativ As DTOPOCETipoEnsinoCustos = (From o In gravadas
                                                       Where o._TipoCusto = TipoCusto
                                                       Select o).FirstOrDefault

                If ativ IsNot Nothing Then
                    PK = ativ._PKPOCECusto
                    CodigoConta = ativ._CodigoConta
                End If
                ret.Add(New DTOPOCETipoEnsinoCustos(PK, TipoCusto, OutrasAtividadesCustos(custo).Item1, CodigoConta, OutrasAtividadesCustos(custo).Item2))
            Next
            Return ret
        End Function

        ''' <summary>
        ''' The join runs cost → level → activity, so the filter can use the level id from the
        ''' middle table together with the activity, year and second-level code from the top table.
        ''' </summary>
        Private Function GetCustoAtividadeTipoEnsinoGravados(ByVal CodigoPocSegundoNivel As String, ByVal IDNivelEnsino As Integer, ByVal IDAtividade As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)
            Dim ret As New List(Of DTOPOCETipoEnsinoCustos)

            Dim dt = DB.Select(D_POCEOutrasAtivTipoEnsCusto.Columns.PK_PoceOutraAtivTipoEnsCusto, D_POCEOutrasAtivTipoEnsCusto.Columns.TipoCusto, D_POCEOutrasAtivTipoEnsCusto.Columns.NomeCusto, D_POCEOutrasAtivTipoEnsCusto.Columns.CodigoPOCCusto).From(D_POCEOutrasAtivTipoEnsCusto.Schema)
            dt.InnerJoin(D_POCEOutrasAtivTipoEnsino.PK_PoceOutraAtivTipoEnsinoColumn, D_POCEOutrasAtivTipoEnsCusto.FK_PoceOutraAtivTipoEnsinoColumn).
                InnerJoin(D_POCEOutrasAtiv.PK_PoceOutraAtivColumn, D_POCEOutrasAtivTipoEnsino.FK_PoceOutraAtivColumn).
                Where(D_POCEOutrasAtivTipoEnsino.Columns.FK_NivelEnsino).IsEqualTo(IDNivelEnsino).
                And(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_POCEOutrasAtiv.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                And(D_POCEOutrasAtiv.Columns.Atividade).IsEqualTo(IDAtividade)

            Dim dts = dt.ExecuteDataSet
            For Each row As DataRow In dts.Tables(0).Rows
                ret.Add(New DTOPOCETipoEnsinoCustos(DataRows.Try(row, "PK_PoceOutraAtivTipoEnsCusto", 0), DataRows.Try(row, "TipoCusto", ""), DataRows.Try(row, "NomeCusto", ""), DataRows.Try(row, "CodigoPOCCusto", ""), DataRows.Try(row, "CodigoPOCCusto", "")))
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Constructing the record with PK 0 starts a new row, which is the only value the shown
        ''' calls pass. The key read after Save is returned so that the caller can use it as the
        ''' parent key for level rows. UtilizadorLOG is handed to Save as the user recorded with the
        ''' change.
        ''' </summary>
        Private Function SavePOCEOutrasActividades(ByVal PK As Integer, ByVal AnoLetivo As Integer, ByVal CodigoPocSegundoNivel As String, ByVal IDAtividade As Integer, ByVal DescricaoAtividade As String, ByVal CodigoConta As String, ByVal UtilizadorLOG As String) As Integer
            Dim poceAtiv As New DALContab.D_POCEOutrasAtiv(PK)

            poceAtiv.AnoLetivo = AnoLetivo
            poceAtiv.CodigoPOCESeguncoNivel = CodigoPocSegundoNivel
            poceAtiv.Atividade = IDAtividade
            poceAtiv.CodigoPOCAtividade = CodigoConta
            poceAtiv.DescricaoAtividade = DescricaoAtividade
            poceAtiv.Save(UtilizadorLOG)

            Return poceAtiv.PK_PoceOutraAtiv
        End Function


        ''' <summary>
        ''' Same pattern as the activity save. The returned key becomes the parent of the five cost
        ''' rows.
        ''' </summary>
        Private Function SavePOCEOutrasActividadesTipoEnsino(ByVal PK As Integer, ByVal FKPoceOutraAtiv As Integer, ByVal FKNivelEnsino As Integer, ByVal CodigoPOCNivelEnsino As String, ByVal NomeNivelEnsino As String, ByVal UtilizadorLOG As String) As Integer
            Dim poceAtiv As New DALContab.D_POCEOutrasAtivTipoEnsino(PK)

            poceAtiv.FK_PoceOutraAtiv = FKPoceOutraAtiv
            poceAtiv.FK_NivelEnsino = FKNivelEnsino
            poceAtiv.CodigoPOCOutraAtivTipoEns = CodigoPOCNivelEnsino
            poceAtiv.NomeNivelEnsino = NomeNivelEnsino
            poceAtiv.Save(UtilizadorLOG)

            Return poceAtiv.PK_PoceOutraAtivTipoEnsino
        End Function

        ''' <summary>
        ''' Returns nothing because cost rows are the bottom tier and no children hang from them.
        ''' </summary>
        Private Sub SavePOCEOutrasActividadesTipoEnsinoCusto(ByVal PK As Integer, ByVal FKPoceOutraAtivTipoEnsino As Integer, ByVal TipoCusto As String, ByVal NomeCusto As String, ByVal CodigoPOCCusto As String, ByVal UtilizadorLOG As String)
            Dim poceAtiv As New DALContab.D_POCEOutrasAtivTipoEnsCusto(PK)

            poceAtiv.FK_PoceOutraAtivTipoEnsino = FKPoceOutraAtivTipoEnsino
            poceAtiv.TipoCusto = TipoCusto
            poceAtiv.NomeCusto = NomeCusto
            poceAtiv.CodigoPOCCusto = CodigoPOCCusto

            poceAtiv.Save(UtilizadorLOG)

        End Sub

        ''' <summary>
        ''' Makes sure rows exist at all three tiers for one activity, using the provisional codes
        ''' as account codes. Existing rows are never updated, and only entries with PK 0 are
        ''' inserted. Parents are saved before children because each child needs the parent key just
        ''' returned. Note that the flag order here differs from GetCustoAtividadeTipoEnsino's
        ''' parameters, and the inner call maps them by name.
        ''' </summary>
        Public Sub AtribuirCodigosContas(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer, ByVal IDAtividade As Integer, ByVal UtilizadorLog As String, ByVal TemInovarAlunos As Boolean, ByVal TemInovarProfissional As Boolean, ByVal TemEFA As Boolean, ByVal TemRecorrente As Boolean)

            ' If IDAtividade is not in the year's activity list (e.g. 10 before 2016), the loop
            ' body never runs and nothing is saved.
            For Each item In From o In GetCustoAtividades(CodigoPocSegundoNivel, AnoLetivo) Where o._FKAtividade = IDAtividade

                Dim FKPoceOutraAtiv = item._PKPOCECustoAtividade
                If FKPoceOutraAtiv = 0 Then
                    FKPoceOutraAtiv = SavePOCEOutrasActividades(0, AnoLetivo, CodigoPocSegundoNivel, IDAtividade, item._DescricaoAtividade, item._CodigoContaProvisorio, UtilizadorLog)
                End If


                ' Levels are read after the activity row may have been inserted, so existing level
                ' rows of an activity that already existed are found by the join.
                For Each custo In GetCustoAtividadeTipoEnsino(CodigoPocSegundoNivel, item._FKAtividade, AnoLetivo, TemInovarAlunos, TemInovarProfissional, TemRecorrente, TemEFA)
                    Dim FKPoceOutraAtivTipoEns = custo._PKPOCEOutraAtivTipoEns
                    If FKPoceOutraAtivTipoEns = 0 Then
                        FKPoceOutraAtivTipoEns = SavePOCEOutrasActividadesTipoEnsino(0, FKPoceOutraAtiv, custo._FKNivelEnsino, custo._CodigoContaProvisorio, custo._NomeNivelEnsino, UtilizadorLog)
                    End If

                    ' For a level row created just above, the join finds no costs, so all five
                    ' types come back with PK 0 and are inserted under FKPoceOutraAtivTipoEns.
                    For Each custtipoEns In GetCustoAtividadeTipoEnsinoCustos(CodigoPocSegundoNivel, custo._FKNivelEnsino, IDAtividade, AnoLetivo)
                        Dim PKPoceOutraAtivTipoEns = custtipoEns._PKPOCECusto

                        If PKPoceOutraAtivTipoEns = 0 Then
                            ' The code saved is the cost type's dictionary code, not anything from
                            ' the level or activity.
                            SavePOCEOutrasActividadesTipoEnsinoCusto(0, FKPoceOutraAtivTipoEns, custtipoEns._TipoCusto, custtipoEns._NomeCusto, custtipoEns._CodigoContaProvisorio, UtilizadorLog)
                        End If

                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Reports when any cost row of the year was last modified, across all activities and
        ''' second-level codes. The date is joined to the text by VB string conversion, so its
        ''' format follows the current culture. The 1900-01-01 value is only the fallback handed to
        ''' DataRows.Try.
        ''' </summary>
        Function getLogOutraActivTipoEnsinoCustos(ByVal AnoLetivo As Integer) As String
            Dim dt As DataSet = DB.Select("MAX (" + D_POCEOutrasAtivTipoEnsCusto.ModifiedOnColumn.QualifiedName + ") AS Ultimo ").From(D_POCEOutrasAtivTipoEnsCusto.Schema).InnerJoin(D_POCEOutrasAtivTipoEnsino.PK_PoceOutraAtivTipoEnsinoColumn, D_POCEOutrasAtivTipoEnsCusto.FK_PoceOutraAtivTipoEnsinoColumn).InnerJoin(D_POCEOutrasAtiv.PK_PoceOutraAtivColumn, D_POCEOutrasAtivTipoEnsino.FK_PoceOutraAtivColumn).Where(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet()
            If dt.Tables(0).Rows.Count = 0 Then
                Return ""
            Else

                ' With no matching rows, MAX still returns one row, holding NULL. That case is
                ' caught here, so an empty string is returned instead of a date.
                If dt.Tables(0).Rows.Item(0).Item(0) Is DBNull.Value Then
                    Return ""
                Else
                    Return "Ultima atualização em " & DataRows.Try(Of DateTime)(dt.Tables(0).Rows.Item(0), "Ultimo", New DateTime(1900, 1, 1))
                End If
            End If
        End Function


    End Class
End Namespace
