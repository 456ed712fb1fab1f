' Totals revenue guide amounts per funding source, revenue designation and rubric for a fiscal
' year up to a given month, and returns them as DadosGeraisRubrica records. The query is built in
' two stages: the builder produces the select with its joins, then raw WHERE, GROUP BY and ORDER
' BY text is appended before it runs with named parameters.
Imports ContabilidadeDAL.ContabilidadeModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class MapasFluxoService

#Region "Nota de Receita"


        Private Function GetNotasReceita(ByVal AnoEconomico As Integer, ByVal MesFinal As Integer) As List(Of DadosGeraisRubrica)
            ' Each guide is joined to its itemized lines, whose values are summed, and each line
            ' is joined to its state revenue entry for the designation and rubric.
            Dim StrSql As String = DALContab.DB.Select(DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName,
                                                       DALContab.D_ReceitasEstado.DesignacaoColumn.QualifiedName,
                                                       DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & ",SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") AS TOTAL") _
                                                .From(DALContab.G_GuiaReceita.Schema) _
                                                .InnerJoin(DALContab.G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn, DALContab.G_GuiaReceita.PK_GuiaReceitaColumn) _
                                                .InnerJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn, DALContab.G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn) _
                                                .BuildSqlStatement()

            StrSql &= "WHERE " & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico "
            ' The month filter is cumulative: with MesFinal = 3, guides dated in months 1 to 3 are
            ' counted, provided their AnoEconomico matches.
            StrSql &= "AND MONTH(" & DALContab.G_GuiaReceita.DataGuiaColumn.QualifiedName & ")<=@MesFinal "
            ' Every non-aggregated selected column must appear here, so a column added to the
            ' select needs a matching entry.
            StrSql &= "GROUP BY " & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & "," & DALContab.D_ReceitasEstado.DesignacaoColumn.QualifiedName & "," & DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & " "
            StrSql &= "ORDER BY " & DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & ""

            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
                           SQL.Parameter("AnoEconomico", AnoEconomico),
                           SQL.Parameter("MesFinal", MesFinal))

            Dim Result As New List(Of DadosGeraisRubrica)

            For Each dr As DataRow In dt.Rows
                ' Column names read here must match the select's output names, and the second
                ' argument to Try is the fallback for each field.
                Dim NReceita = New DadosGeraisRubrica With _
                {
                    .FF = dr.Try("FonteFinanciamento", "0"),
                    .DescricaoRubrica = dr.Try("Designacao", ""),
                    .Rubrica = dr.Try("Rubrica", ""),
                    .Valor = dr.Try("TOTAL", CDbl(0))
                }

                Result.Add(NReceita)
            Next

            Return Result
        End Function

#End Region

    End Class
End Namespace
