' Reads and writes budget lines (D_RubricasOrcamentais) for one school and economic year, grouped
' by column number 5, 6 or 7, and maps each database row into a DTOCC67. Column 5 queries
' left-join D_ReceitasEstado to add the economic classification code and designation. Column 6 and
' 7 queries read the table alone, so those fields get an empty string or a copy of the
' description. The other methods look up a single line, check that a description is unique or that
' a line may be deleted, save a list of DTOs in one batch, and delete a line after logging it.
' Each method opens its own query, so the class holds no state between calls.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class CC67Service

        ''' <summary>
        ''' retorna toda a coluna 6, para uma determinada escola e ano económico
        ''' </summary>
        Public Function GetColuna6(anoeconomicoactivo As Integer, fkescola As Integer, MostrarApenasAtivas As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim lCol As New List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            ' The builder supplies only the SELECT ... FROM text. The WHERE, Ativo and ORDER BY
            ' clauses are then appended as raw SQL, with the year and school kept as named
            ' parameters rather than concatenated values.
            Dim strSQL As String = DALContab.DB.Select.From(DALContab.D_RubricasOrcamentais.Schema).BuildSqlStatement()
            strSQL &= "WHERE " & DALContab.D_RubricasOrcamentais.Columns.Coluna & "=6 AND " &
                DALContab.D_RubricasOrcamentais.Columns.AnoEconomico & "=@anoeconomicoactivo AND " &
                DALContab.D_RubricasOrcamentais.Columns.FK_Escola & "=@fkescola "
            ' When MostrarApenasAtivas is False, the Ativo condition is left out, so inactive
            ' column 6 lines are returned as well.
            If MostrarApenasAtivas = True Then
                strSQL &= "AND " & DALContab.D_RubricasOrcamentais.Columns.Ativo & "= 1 "
            End If
            strSQL &= "ORDER BY " & DALContab.D_RubricasOrcamentais.Columns.Descricao & " ASC"

            ' The two SQL.Parameter values bind @anoeconomicoactivo and @fkescola in the text
            ' built above, so their names must match the placeholders exactly.
            Dim TCol As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("anoeconomicoactivo", anoeconomicoactivo), New SqlClient.SqlParameter() {
                SQL.Parameter(Of Integer)("fkescola", fkescola)
            })

            For Each row As DataRow In TCol.Rows
                Dim Ativa As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(row, DALContab.D_RubricasOrcamentais.Columns.Ativo, False)
                ' CodigoInternoCol6 is read by its literal column name and defaults to 0 when
                ' absent or null.
                Dim CodigoInternoCol6 As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "CodigoInternoCol6", 0)

                ' Lines whose internal code is 1 are dropped from economic year 2024 onwards. For
                ' example, such a line is returned for 2023 but skipped for 2024 and 2025, while
                ' lines with code 0 or 2 are always kept.
                If CodigoInternoCol6 = 1 AndAlso anoeconomicoactivo >= 2024 Then
                    Continue For
                End If

                ' Arguments follow the DTOCC67 constructor order: PK, column, description, value,
                ' receita FK, classification, school, year, designation, active flag, internal
                ' code. With no join here, the classification is empty and the description is
                ' passed again in the designation slot.
                lCol.Add(New ContabilidadeDAL.DALDTOs.DTOCC67(
                         DataRows.Try(Of Integer)(row, "PK_RubricaOrcamental", 0),
                         DataRows.Try(Of Integer)(row, "Coluna", 0),
                    DataRows.Try(Of String)(row, "Descricao", ""),
                    DataRows.Try(Of Double)(row, "Valor", 0.0),
                    DataRows.Try(Of Integer)(row, "FK_ReceitaEstado", 0),
                         "",
                         DataRows.Try(Of Integer)(row, "FK_Escola", 0),
                         DataRows.Try(Of Integer)(row, "AnoEconomico", 0), DataRows.Try(Of String)(row, "Descricao", ""),
                         Ativa, CodigoInternoCol6))
            Next

            Return lCol
        End Function

        ''' <summary>
        ''' retorna toda a coluna 7, para uma determinada escola e ano económico
        ''' </summary>
        Public Function GetColuna7(anoeconomicoactivo As Integer, fkescola As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim lCol As New List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim TCol As New DataSet

            ' Same filters as GetColuna6 through the query builder, but with no Ativo filter and
            ' no internal-code skip. Every column 7 line for the school and year is returned,
            ' ordered by description.
            TCol = DALContab.DB.Select _
                .From(DALContab.D_RubricasOrcamentais.Schema) _
                                        .Where(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(7) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoeconomicoactivo) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(fkescola) _
                                        .OrderAsc(DALContab.D_RubricasOrcamentais.Columns.Descricao) _
                                        .ExecuteDataSet()

            For Each row As DataRow In TCol.Tables(0).Rows
                Dim Ativa As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(row, DALContab.D_RubricasOrcamentais.Columns.Ativo, False)

                lCol.Add(New ContabilidadeDAL.DALDTOs.DTOCC67(
                         DataRows.Try(Of Integer)(row, "PK_RubricaOrcamental", 0),
                         DataRows.Try(Of Integer)(row, "Coluna", 0),
                    DataRows.Try(Of String)(row, "Descricao", ""),
                    DataRows.Try(Of Double)(row, "Valor", 0.0),
                    DataRows.Try(Of Integer)(row, "FK_ReceitaEstado", 0),
                         "",
                         DataRows.Try(Of Integer)(row, "FK_Escola", 0),
                         DataRows.Try(Of Integer)(row, "AnoEconomico", 0), DataRows.Try(Of String)(row, "Descricao", ""),
                         Ativa,
                         DataRows.Try(Of Integer)(row, "CodigoInternoCol6", 0)))
            Next

            Return lCol
        End Function

        ''' <summary>
        ''' Takes two record loads: the budget line by its PK, then the receita referenced by its
        ''' FK_ReceitaEstado. The receita's Rubrica code is returned.
        ''' </summary>
        Public Function GetClassificacaoEconomicaReceitaEstado(FKRubricaOrcamemtal As Integer) As String
            Dim DRO As New DALContab.D_RubricasOrcamentais(FKRubricaOrcamemtal)
            Dim DRE As New DALContab.D_ReceitasEstado(DRO.FK_ReceitaEstado)
            Return DRE.Rubrica
        End Function

        ''' <summary>
        ''' retorna toda a coluna 5, para uma determinada escola e ano económico
        ''' </summary>
        Public Function GetColuna5(anoeconomicoactivo As Integer, fkescola As Integer, LFF As List(Of String)) As List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim lCol As New List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim UService As New UtilService
            Dim TService As New TabelasService
            Dim TCol As New DataSet
            Dim lFK_FF As New List(Of Integer)
            ' Each funding-source number in LFF is turned into its primary key for this year, so
            ' the query can filter on D_ReceitasEstado.FK_FonteFinanciamento. For example, ["1",
            ' "2"] becomes the two matching PKs.
            For a = 0 To LFF.Count - 1
                lFK_FF.Add(TService.GetPKFonteFinanciamentoPeloNumero(anoeconomicoactivo, LFF(a)))
            Next

            ' The select list mixes plain and qualified column names. Designacao, Ativo and
            ' CodigoInternoCol6 are qualified so that each can be identified when the joined
            ' tables are read.
            TCol = DALContab.DB.Select(
                                        DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental,
                                        DALContab.D_RubricasOrcamentais.Columns.Coluna,
                                        DALContab.D_RubricasOrcamentais.Columns.Descricao,
                                        DALContab.D_RubricasOrcamentais.Columns.Valor,
                                        DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado,
                                        DALContab.D_ReceitasEstado.Columns.Rubrica,
                                        DALContab.D_ReceitasEstado.DesignacaoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.AtivoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.CodigoInternoCol6Column.QualifiedName
                                        ) _
                                        .From(DALContab.D_RubricasOrcamentais.Schema) _
                                        .LeftOuterJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn,
                                                       DALContab.D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                                        .Where(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(5) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoeconomicoactivo) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(fkescola) _
                                        .And(DALContab.D_ReceitasEstado.Columns.FK_FonteFinanciamento).In(lFK_FF) _
                                        .OrderAsc(DALContab.D_RubricasOrcamentais.Columns.Descricao) _
                                        .ExecuteDataSet()

            For Each row As DataRow In TCol.Tables(0).Rows

                ' The classification code comes from the joined D_ReceitasEstado.Rubrica and falls
                ' back to an empty string, for example when the join found nothing.
                Dim ClassEconomica As String = UService.TryGetValue(Of String)(row("Rubrica"), "")
                Dim Ativa As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(row, DALContab.D_RubricasOrcamentais.Columns.Ativo, False)

                lCol.Add(New ContabilidadeDAL.DALDTOs.DTOCC67(
                         DataRows.Try(Of Integer)(row, "PK_RubricaOrcamental", 0),
                         DataRows.Try(Of Integer)(row, "Coluna", 0),
                    DataRows.Try(Of String)(row, "Descricao", ""),
                    DataRows.Try(Of Double)(row, "Valor", 0.0),
                    DataRows.Try(Of Integer)(row, "FK_ReceitaEstado", 0),
                     ClassEconomica, fkescola, anoeconomicoactivo, DataRows.Try(Of String)(row, "Designacao", ""),
                         Ativa, DataRows.Try(Of Integer)(row, "CodigoInternoCol6", 0)))
            Next

            Return lCol
        End Function


        ''' <summary>
        ''' retorna toda a coluna 5, para uma determinada escola e ano económico
        ''' </summary>
        Public Function GetColuna5(anoeconomicoactivo As Integer, fkescola As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim lCol As New List(Of ContabilidadeDAL.DALDTOs.DTOCC67)
            Dim UService As New UtilService
            Dim TService As New TabelasService
            Dim TCol As New DataSet
            ' Same query as the overload above but without the funding-source filter. Here the
            ' left join does keep column 5 lines that have no linked receita, and their
            ' classification and designation fall back to empty strings.
            TCol = DALContab.DB.Select(
                                        DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental,
                                        DALContab.D_RubricasOrcamentais.Columns.Coluna,
                                        DALContab.D_RubricasOrcamentais.Columns.Descricao,
                                        DALContab.D_RubricasOrcamentais.Columns.Valor,
                                        DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado,
                                        DALContab.D_ReceitasEstado.Columns.Rubrica,
                                        DALContab.D_ReceitasEstado.DesignacaoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.AtivoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.CodigoInternoCol6Column.QualifiedName
                                        ) _
                                        .From(DALContab.D_RubricasOrcamentais.Schema) _
                                        .LeftOuterJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn,
                                                       DALContab.D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                                        .Where(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(5) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoeconomicoactivo) _
                                        .And(DALContab.D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(fkescola) _
                                        .OrderAsc(DALContab.D_RubricasOrcamentais.Columns.Descricao) _
                                        .ExecuteDataSet()

            For Each row As DataRow In TCol.Tables(0).Rows

                Dim ClassEconomica As String = UService.TryGetValue(Of String)(row("Rubrica"), "")
                Dim Ativa As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(row, DALContab.D_RubricasOrcamentais.Columns.Ativo, False)

                lCol.Add(New ContabilidadeDAL.DALDTOs.DTOCC67(
                         DataRows.Try(Of Integer)(row, "PK_RubricaOrcamental", 0),
                         DataRows.Try(Of Integer)(row, "Coluna", 0),
                    DataRows.Try(Of String)(row, "Descricao", ""),
                    DataRows.Try(Of Double)(row, "Valor", 0.0),
                    DataRows.Try(Of Integer)(row, "FK_ReceitaEstado", 0),
                     ClassEconomica, fkescola, anoeconomicoactivo, DataRows.Try(Of String)(row, "Designacao", ""),
                         Ativa, DataRows.Try(Of Integer)(row, "CodigoInternoCol6", 0)))
            Next

            Return lCol
        End Function

        ''' <summary>
        ''' Finds the budget line linked to a given receita classification code and funding-source
        ''' number for one school and year. Both joins are inner joins, so a line without a receita
        ''' or funding source can never match.
        ''' </summary>
        Public Function GetRubricaOrcamental(FkEscola As Integer, AnoEconomico As Integer, Rubrica As String, FF As String) As DALDTOs.DTOCC67
            Dim UService As New UtilService
            Dim TService As New TabelasService
            ' Rubrica is not in the select list. The returned DTO uses the Rubrica argument as its
            ' classification, which the WHERE clause guarantees is equal to the stored value.
            Dim TCol As DataTable = DALContab.DB.Select(DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental,
                                        DALContab.D_RubricasOrcamentais.Columns.Coluna,
                                        DALContab.D_RubricasOrcamentais.Columns.Descricao,
                                        DALContab.D_RubricasOrcamentais.Columns.Valor,
                                        DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado,
                                        DALContab.D_ReceitasEstado.DesignacaoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.AtivoColumn.QualifiedName,
                                        DALContab.D_RubricasOrcamentais.CodigoInternoCol6Column.QualifiedName
                        ).From(DALContab.D_RubricasOrcamentais.Schema) _
                        .InnerJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn, DALContab.D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                        .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_ReceitasEstado.FK_FonteFinanciamentoColumn) _
                        .Where(DALContab.D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico) _
                        .And(DALContab.D_ReceitasEstado.Columns.Rubrica).IsEqualTo(Rubrica) _
                        .And(DALContab.D_ReceitasEstado.Columns.FK_Escola).IsEqualTo(FkEscola) _
                        .And(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento).IsEqualTo(FF) _
                        .ExecuteDataSet().Tables(0)

            ' When nothing matches, a placeholder DTO comes back with PK 0, column 5, zero value
            ' and inactive status, so callers always receive an object and can test the PK for 0.
            If TCol.Rows.Count = 0 Then
                Return New DALDTOs.DTOCC67(0, 5, "", 0, 0, "", 0, 0, "", False, 0)
            Else
                ' Only the first row is used. With no ORDER BY, any further matching rows are
                ' ignored in whatever order the database returns them.
                Dim Row As DataRow = TCol.Rows(0)

                Dim PKc5 As Integer = DataRows.Try(Of Integer)(Row, DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental, 0)
                Dim coluna As Integer = DataRows.Try(Of Integer)(Row, DALContab.D_RubricasOrcamentais.Columns.Coluna, 0)
                Dim descricao As String = DataRows.Try(Of String)(Row, DALContab.D_RubricasOrcamentais.Columns.Descricao, "")
                Dim valor As Double = DataRows.Try(Of Double)(Row, DALContab.D_RubricasOrcamentais.Columns.Valor, 0.0)
                Dim FKRE As Integer = DataRows.Try(Of Integer)(Row, DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado, 0)
                Dim Designacao As String = DataRows.Try(Of String)(Row, DALContab.D_ReceitasEstado.Columns.Designacao, "")
                Dim Ativa As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(Row, DALContab.D_RubricasOrcamentais.Columns.Ativo, False)

                Return New DALDTOs.DTOCC67(PKc5, coluna, descricao, valor, FKRE, Rubrica, FkEscola, AnoEconomico, Designacao, Ativa, DataRows.Try(Of Integer)(Row, "CodigoInternoCol6", 0))

            End If

        End Function


        ''' <summary>
        ''' retorna true se já existir outra rubrica com a mesma descrição na mesma coluna e ano económico
        ''' </summary>
        Public Function CheckDescricaoJaExiste(pkc As Integer, coluna As Integer, descricao As String, anoeconomico As Integer) As Boolean
            Dim TCol As New DataSet
            TCol = DALContab.DB.Select(DALContab.D_RubricasOrcamentais.Columns.Descricao) _
                                                .From(DALContab.D_RubricasOrcamentais.Schema) _
                                                .Where(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                                                .And(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(coluna) _
                                                .And(DALContab.D_RubricasOrcamentais.Columns.Descricao).IsEqualTo(descricao) _
                                                .And(DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental).IsNotEqualTo(pkc) _
                                                .ExecuteDataSet()

            If TCol.Tables(0).Rows.Count <> 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' A PK of 0 means the line was never saved, so deletion is allowed at once.
        ''' </summary>
        Public Function checkPodeApagarRubrica(FKRubricaOrcamental As Integer) As Boolean
            If FKRubricaOrcamental = 0 Then Return True
            Dim rubrica As New DALContab.D_RubricasOrcamentais(FKRubricaOrcamental)
            ' Any line with an internal code above 0 is protected from deletion.
            If rubrica.CodigoInternoCol6HasValue AndAlso rubrica.CodigoInternoCol6 > 0 Then
                Return False
            End If
            ' Loads the first M_ReceitasNaoCobradas row that references this budget line. IsNew
            ' stays true when no such row exists, which is the only case that allows deletion
            ' here.
            Dim tabelafilha As New DALContab.M_ReceitasNaoCobradas(DALContab.M_ReceitasNaoCobradas.Columns.FK_RubricaOrcamental, FKRubricaOrcamental)
            If tabelafilha.IsNew Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Builds the whole collection first and writes it with one BatchSave. Each entry is loaded
        ''' by its PK, so an existing line is updated, and a PK that matches no row leaves the
        ''' record new and it is inserted.
        ''' </summary>
        Public Sub SaveRegistos(lcol As List(Of ContabilidadeDAL.DALDTOs.DTOCC67))
            Dim colrdf As New DALContab.D_RubricasOrcamentaisCollection
            Dim rdf As DALContab.D_RubricasOrcamentais

            For Each col In lcol
                ' Only the fields assigned below are written. CodigoInternoCol6 is never set from
                ' the DTO, so a loaded line keeps its stored internal code, and the classification
                ' and designation carried by the DTO are not persisted.
                rdf = New DALContab.D_RubricasOrcamentais(col.PK_Coluna)
                rdf.Coluna = col.NColuna
                rdf.Descricao = col.Descricao
                rdf.Valor = col.Valor
                rdf.FK_ReceitaEstado = col.FK_ReceitaEstado
                rdf.FK_Escola = col.FK_Escola
                rdf.AnoEconomico = col.AnoEconomico
                rdf.Ativo = col._Ativa

                colrdf.Add(rdf)
            Next
            colrdf.BatchSave()
        End Sub

        ''' <summary>
        ''' The line is loaded before the delete so that its description can be written into the log
        ''' entry. Once the row is gone, the description could no longer be read.
        ''' </summary>
        Public Sub Delregisto(pkr As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
            Dim UsService As New UtilService
            Dim rubrica As New DALContab.D_RubricasOrcamentais(pkr)
            UsService.SaveRegistoLOG(AnoEconomico, "APAGOU RUBRICA ORCAMENTAL", "Apagou o Registo PK:" & pkr & " Descricao:" & rubrica.Descricao & "", Nothing, UtilizadorLOG)
            ' Deletes by primary key without rechecking checkPodeApagarRubrica.
            DALContab.D_RubricasOrcamentais.Delete(pkr)
        End Sub

        ''' <summary>
        ''' The internal code column is nullable. Null is reported as 0, the same value the DTO
        ''' readers above use as their default.
        ''' </summary>
        Public Function GetCodigoInternoRubricaOrcamental(PKRubricaOrcamental As Integer) As Integer
            Dim rubrica As New DALContab.D_RubricasOrcamentais(PKRubricaOrcamental)
            If Not rubrica.CodigoInternoCol6HasValue Then
                Return 0
            End If
            Return rubrica.CodigoInternoCol6
        End Function

        Public Function GetPkColuna6_AdiantamentoFornecedor(anoEconomico As Integer) As Integer

            ' "TOP 1" is put in front of the column name inside the select text, so at most one PK
            ' is returned. The line is found by the exact description "Adiantamento a
            ' fornecedores" in column 6 for the year, with no school or ordering condition.
            Dim Tcol6 As DataTable = DALContab.DB.Select("TOP 1 " & DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental) _
               .From(DALContab.D_RubricasOrcamentais.Schema) _
               .Where(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(6) _
               .And(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
               .And(DALContab.D_RubricasOrcamentais.Columns.Descricao).IsEqualTo("Adiantamento a fornecedores") _
               .ExecuteDataSet.Tables(0)

            ' Returns 0 when no such line exists for the year, matching the 0 used elsewhere in
            ' this class for "no record".
            If Tcol6.Rows.Count = 0 Then Return 0 Else Return Extensions.Data.DataRows.Try(Of Integer)(Tcol6.Rows(0), DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental, 0)
        End Function

    End Class


End Namespace
