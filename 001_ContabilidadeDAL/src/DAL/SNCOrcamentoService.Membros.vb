' Stands in for the SNCOrcamentoService members its callers use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Initial expense budget postings of a line, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaInicial. The postings are left in
        ''' LRegistos, which is also returned.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaInicial_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, IDAtiv As Integer,
                                                                          FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola, Ano, DataLancamento, Valor, IDFF, IDAtiv, FKClassif, Classif, LRegistos)
        End Function

        ''' <summary>
        ''' Expense budget reinforcement postings, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaReforco.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaReforco_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                          FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaReforco(IDEscola, Ano, DataLancamento, Valor, IDFF, NumFF, IDAtiv, NumAtiv, FKClassif, Classif, LRegistos)
        End Function

        ''' <summary>
        ''' Expense budget annulment postings, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaAnulacao.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaAnulacao_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                           FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaAnulacao(IDEscola, Ano, DataLancamento, Valor, IDFF, NumFF, IDAtiv, NumAtiv, FKClassif, Classif, LRegistos)
        End Function

        ''' <summary>
        ''' Initial revenue budget postings of a line, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoReceitaInicial. The postings are left in
        ''' LRegistos, which is also returned.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoReceitaInicial_2018(DataLancamento As Date, Valor As Double, NumFF As String, FKReceitaEstado As Integer, Rubrica As String,
                                                                          LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoReceitaInicial(DataLancamento, Valor, NumFF, FKReceitaEstado, Rubrica, LRegistos)
        End Function

    End Class
End Namespace

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Linhas dos mapas de alterações orçamentais e de desempenho orçamental da despesa (códigos D1 a D11, os de
        ''' DesempenhoOrcamentalService.GetDcEquivalenciaCodigosDespesa) com as classificações económicas da escola no ano
        ''' (ClassificacaoEconomicaService.GetClassificacoesEconomicasParaOrcamento) de cada uma, pelo capítulo (e, no
        ''' pessoal, pelo grupo) da classificação. D1 a D6 são correntes, D7 em diante de capital, como os chamadores
        ''' esperam. O terceiro argumento não muda o resultado: nenhum chamador mostra o que seleciona.
        ''' </summary>
        Public Shared Function GetMapeadorOrcDespesaClassif(IDEscola As Integer, AnoEconomico As Integer, Flag As Boolean) As Dictionary(Of String, DTOCorrespondenciaDespesaCE)
            Dim LClassif As List(Of DTOClassificacaoEconomica) = New ClassificacaoEconomicaService().GetClassificacoesEconomicasParaOrcamento(IDEscola, AnoEconomico)
            Dim Dc As New Dictionary(Of String, DTOCorrespondenciaDespesaCE)
            For Each Linha In {Tuple.Create("D1", "Despesas com o pessoal", "01", True),
                               Tuple.Create("D1.1", "Remunerações certas e permanentes", "01.01", False),
                               Tuple.Create("D1.2", "Abonos variáveis ou eventuais", "01.02", False),
                               Tuple.Create("D1.3", "Segurança social", "01.03", False),
                               Tuple.Create("D2", "Aquisição de bens e serviços", "02", True),
                               Tuple.Create("D3", "Juros e outros encargos", "03", True),
                               Tuple.Create("D4", "Transferências correntes", "04", True),
                               Tuple.Create("D5", "Subsídios", "05", True),
                               Tuple.Create("D6", "Outras despesas correntes", "06", True),
                               Tuple.Create("D7", "Aquisição de bens de capital", "07", True),
                               Tuple.Create("D8", "Transferências de capital", "08", True),
                               Tuple.Create("D9", "Outras despesas de capital", "11", True),
                               Tuple.Create("D10", "Despesa com ativos financeiros", "09", True),
                               Tuple.Create("D11", "Despesa com passivos financeiros", "10", True)}
                Dim Prefixo As String = Linha.Item3
                ' As linhas principais com grupos (D1) levam as classificações nos grupos; as outras, as do capítulo.
                Dim LCE As List(Of DTOClassificacaoEconomica)
                If Linha.Item4 AndAlso Linha.Item1 = "D1" Then
                    LCE = New List(Of DTOClassificacaoEconomica)
                Else
                    LCE = LClassif.FindAll(Function(x) (x.Classif_1Parte & If(Prefixo.Length > 2, "." & x.Classif_2Parte, "")) = Prefixo)
                End If
                Dim Tipo As TipoReceitaDespesa = If(String.Compare(Prefixo, "07") < 0, TipoReceitaDespesa.Corrente, TipoReceitaDespesa.Capital)
                Dc.Add(Linha.Item1, New DTOCorrespondenciaDespesaCE(Linha.Item1, Linha.Item2, LCE, Tipo, Linha.Item4))
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Linhas dos mapas de alterações orçamentais da receita (códigos R1 a R13, os de
        ''' DesempenhoOrcamentalService.GetDcEquivalenciaCodigosReceita e do modelo c1003196) com as rubricas de receita
        ''' (D_ReceitasEstado.Rubrica) da escola no ano de cada uma, pelo capítulo da rubrica. R1 a R7 são correntes, R8 em
        ''' diante de capital, como os chamadores esperam. O terceiro argumento não muda o resultado.
        ''' </summary>
        Public Shared Function GetMapeadorOrcReceitaClassif(IDEscola As Integer, AnoEconomico As Integer, Flag As Boolean) As Dictionary(Of String, DTOCorrespondenciaReceitaCE)
            Dim sSQL As String = "SELECT DISTINCT " & DALContab.D_ReceitasEstado.Columns.Rubrica & " FROM " & DALContab.Tables.D_ReceitasEstado & " "
            sSQL &= "WHERE " & DALContab.D_ReceitasEstado.Columns.FK_Escola & " = @IDEscola AND " & DALContab.D_ReceitasEstado.Columns.AnoEconomico & " = @Ano "
            sSQL &= "ORDER BY " & DALContab.D_ReceitasEstado.Columns.Rubrica
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                     {MilaLia.Core.SQL.Parameter(Of Integer)("Ano", AnoEconomico)})
            Dim LRubricas As List(Of String) = MilaLia.Core.Extensions.Data.DataTables.ColumnAsList(Of String)(dt, DALContab.D_ReceitasEstado.Columns.Rubrica)

            Dim Dc As New Dictionary(Of String, DTOCorrespondenciaReceitaCE)
            For Each Linha In {Tuple.Create("R1", "Receita fiscal", "01|02", True),
                               Tuple.Create("R1.1", "Impostos diretos", "01", False),
                               Tuple.Create("R1.2", "Impostos indiretos", "02", False),
                               Tuple.Create("R2", "Contribuições para sistemas de proteção social e subsistemas de saúde", "03", True),
                               Tuple.Create("R3", "Taxas, multas e outras penalidades", "04", True),
                               Tuple.Create("R4", "Rendimentos de propriedade", "05", True),
                               Tuple.Create("R5", "Transferências e subsídios correntes", "06", True),
                               Tuple.Create("R6", "Venda de bens e serviços", "07", True),
                               Tuple.Create("R7", "Outras receitas correntes", "08", True),
                               Tuple.Create("R8", "Venda de bens de investimento", "09", True),
                               Tuple.Create("R9", "Transferências e subsídios de capital", "10", True),
                               Tuple.Create("R10", "Outras receitas de capital", "13", True),
                               Tuple.Create("R11", "Reposições não abatidas aos pagamentos", "15", True),
                               Tuple.Create("R12", "Receita com ativos financeiros", "11", True),
                               Tuple.Create("R13", "Receita com passivos financeiros", "12", True)}
                Dim Capitulos As String() = Linha.Item3.Split("|"c)
                ' R1 leva as rubricas nos seus grupos (R1.1 e R1.2).
                Dim LCE As List(Of String) = If(Linha.Item1 = "R1", New List(Of String), LRubricas.FindAll(Function(x) Capitulos.Contains(Left(x, 2))))
                Dim Tipo As TipoReceitaDespesa = If(String.Compare(Capitulos(0), "09") < 0, TipoReceitaDespesa.Corrente, TipoReceitaDespesa.Capital)
                Dc.Add(Linha.Item1, New DTOCorrespondenciaReceitaCE(Linha.Item1, Linha.Item2, LCE, Tipo, Linha.Item4))
            Next
            Return Dc
        End Function

    End Class
End Namespace
