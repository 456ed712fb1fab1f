' Turns expense and bank-reconciliation DTO lists into XML "registo" elements, and merges revenue
' rows by classification and funding source. Each XML builder walks its input once and emits one
' element per row, with fixed field codes as child tag names. The order of the Add calls fixes the
' order of the children in the output. Monetary values pass through
' UtilXml.ColocaZerosNasCasasDecimais, then have commas swapped for dots. The revenue merge builds
' a new DTO list and no XML. No state is kept between calls.
Imports System.Web
Imports GalmelioDal.Dal
Imports Galmelio.PortalBaseModels
Imports TribunalContasModels
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioServices

Namespace DAL
Partial Public Class TribunalContasService


    ''' <summary>
    ''' Code smell duplicate string format
    ''' </summary>
    Private Function visaoDetalhadaXML(ByVal despesas As List(Of DTOTribunalContasDespesas)) As List(Of XElement)
        ' Each row's element is added here in input order, so the returned list matches the order
        ' of despesas; an empty input gives an empty list.
        Dim lista As New List(Of XElement)

        despesas.ForEach(Sub(t)
                             Dim XrootRegisto As New XElement("registo")
                             ' The classification code is written as stored, with no year-based
                             ' conversion, unlike in visaoSimplificadaXML.
                             XrootRegisto.Add(New XElement("c1484", t.Classificacao_Codigo))
                             ' Replace swaps every comma in the helper's text for a dot, so
                             ' "1234,50" becomes "1234.50" whatever the culture used to format it.
                             XrootRegisto.Add(New XElement("c1486", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Dotacoes_Corrigidas), ",", ".")))
                             XrootRegisto.Add(New XElement("c2100", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Cativos_Congelados), ",", ".")))
                             XrootRegisto.Add(New XElement("c2101", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Compromissos_Assumidos), ",", ".")))
                             XrootRegisto.Add(New XElement("c2102", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_Ano), ",", ".")))
                             XrootRegisto.Add(New XElement("c2103", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_AnosAnteriores), ",", ".")))
                             XrootRegisto.Add(New XElement("c2104", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_Total), ",", ".")))
                             XrootRegisto.Add(New XElement("c2105", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Dotacoes), ",", ".")))
                             XrootRegisto.Add(New XElement("c2106", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Saldo), ",", ".")))
                             XrootRegisto.Add(New XElement("c2107", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Compromissos), ",", ".")))
                             XrootRegisto.Add(New XElement("c2108", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Grau_Execucao), ",", ".")))
                             lista.Add(XrootRegisto)
                         End Sub)

        Return lista
    End Function

    ''' <summary>
    ''' Same figures as visaoDetalhadaXML, plus the funding source as the first child, and an
    ''' optional year-dependent conversion of the classification code.
    ''' </summary>
    Private Function visaoSimplificadaXML(ByVal anoUtilizador As Integer, ByVal despesas As List(Of DTOTribunalContasDespesas)) As List(Of XElement)
        Dim lista As New List(Of XElement)

        despesas.ForEach(Sub(t)
                             Dim XrootRegisto As New XElement("registo")
                             XrootRegisto.Add(New XElement("c1002485", t._FonteFinanc))
                             ' The year picks the form of the code: 2015 writes
                             ' Classificacao_Codigo unchanged, while 2016 or later writes the
                             ' result of GetClassifParaXML called with False.
                             XrootRegisto.Add(New XElement("c1484", If(anoUtilizador >= 2016, GetClassifParaXML(t.Classificacao_Codigo, False), t.Classificacao_Codigo)))
                             XrootRegisto.Add(New XElement("c1486", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Dotacoes_Corrigidas), ",", ".")))
                             XrootRegisto.Add(New XElement("c2100", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Cativos_Congelados), ",", ".")))
                             XrootRegisto.Add(New XElement("c2101", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Compromissos_Assumidos), ",", ".")))
                             XrootRegisto.Add(New XElement("c2102", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_Ano), ",", ".")))
                             XrootRegisto.Add(New XElement("c2103", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_AnosAnteriores), ",", ".")))
                             XrootRegisto.Add(New XElement("c2104", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Despesas_Total), ",", ".")))
                             XrootRegisto.Add(New XElement("c2105", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Dotacoes), ",", ".")))
                             XrootRegisto.Add(New XElement("c2106", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Saldo), ",", ".")))
                             XrootRegisto.Add(New XElement("c2107", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Diferencas_Compromissos), ",", ".")))
                             XrootRegisto.Add(New XElement("c2108", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Grau_Execucao), ",", ".")))
                             lista.Add(XrootRegisto)
                         End Sub)

        Return lista
    End Function



    ''' <summary>
    ''' Sorts revenues by Codigo_Classif, then returns one merged row for each distinct pair of
    ''' classification and funding source. The output keeps the ascending classification order.
    ''' Within one classification, pairs appear in the order their first row is met.
    ''' </summary>
    Private Function GetReceitasRecursosEspeciaisSimplificadas(ByVal receitas As List(Of DTOTribunalContasReceita)) As List(Of DTOTribunalContasReceita)
        Dim listaOrdenada As IEnumerable(Of DTOTribunalContasReceita)
        Dim listaSimplificada As New List(Of DTOTribunalContasReceita)

        listaOrdenada = From l In receitas Order By l.Codigo_Classif Ascending

        listaOrdenada.ToList.ForEach(Sub(lr)
                                         Dim classif = lr.Codigo_Classif
                                         ' These LINQ queries are lazy. They are re-evaluated over
                                         ' the whole sorted list for each row, so the work grows
                                         ' with the square of the input size.
                                         Dim filtradasClassif = From l In listaOrdenada Where l.Codigo_Classif = classif
                                         Dim filtradasClassifeDesc = From l In filtradasClassif Order By l._Descricao.Length Descending
                                         ' First cannot fail, because the current row lr always
                                         ' matches its own classification. The description is the
                                         ' longest across all funding sources of that
                                         ' classification, not only those of lr's funding source.
                                         Dim descricaoMaior As String = filtradasClassifeDesc.First._Descricao

                                         Dim ff = lr._FonteFinanc
                                         Dim filtradasClassifeFF = From l In filtradasClassif Where l._FonteFinanc = ff
                                         ' Both sums cover only rows sharing classification and
                                         ' funding source. For example, rows ("01","1",100),
                                         ' ("01","1",50) and ("01","2",30) give 150 for funding
                                         ' source "1" and 30 for "2".
                                         Dim somaCorrigidas As Decimal = filtradasClassifeFF.Sum(Function(y) y.Dotacoes_Corrigidas)
                                         Dim somaLiquidacao As Decimal = filtradasClassifeFF.Sum(Function(y) y.Liquidacao_Receitas)

                                         ' Every duplicate row recomputes the same sums, but only
                                         ' the first occurrence of a pair adds an entry, so each
                                         ' pair appears once.
                                         If Not listaSimplificada.Any(Function(x) x._FonteFinanc = ff And x.Codigo_Classif = classif) Then
                                             listaSimplificada.Add(New DTOTribunalContasReceita With {
                                                                       .Codigo_Classif = lr.Codigo_Classif,
                                                                       ._FonteFinanc = lr._FonteFinanc,
                                                                       ._Descricao = descricaoMaior,
                                                                       .Dotacoes_Corrigidas = somaCorrigidas,
                                                                       .Liquidacao_Receitas = somaLiquidacao
                                                                   })
                                         End If
                                     End Sub)

        Return listaSimplificada
    End Function



    ''' <summary>
    ''' Builds one element per bank entry in input order. Names, the NIB and observations are copied
    ''' as text, and amounts get the same comma-to-dot treatment.
    ''' </summary>
    Private Function recBancariaXML(ByVal recebimentos As List(Of DTOTribunalContasRecBancaria)) As List(Of XElement)
        Dim lista As New List(Of XElement)

        recebimentos.ForEach(Sub(t)
                                 Dim XrootRegisto As New XElement("registo")
                                 XrootRegisto.Add(New XElement("c2035", t.Nome_Banco))
                                 XrootRegisto.Add(New XElement("c2036", t.NIB_Banco))
                                 XrootRegisto.Add(New XElement("c2037", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Saldo_Dezembro), ",", ".")))
                                 XrootRegisto.Add(New XElement("c1000437", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Valor_Cheques), ",", ".")))
                                 XrootRegisto.Add(New XElement("c1000438", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Valor_Depositos), ",", ".")))
                                 XrootRegisto.Add(New XElement("c1000439", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Valor_Adicionar), ",", ".")))
                                 XrootRegisto.Add(New XElement("c1000440", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Valor_Subtrair), ",", ".")))
                                 ' The field Valot_Total is used as declared on the DTO and maps
                                 ' to tag c1000441.
                                 XrootRegisto.Add(New XElement("c1000441", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Valot_Total), ",", ".")))
                                 ' The bookkeeping balance is written after the five
                                 ' reconciliation amounts, so it follows them in each registo.
                                 XrootRegisto.Add(New XElement("c2038", Replace(UtilXml.ColocaZerosNasCasasDecimais(t.Saldo_Contabilistico), ",", ".")))
                                 XrootRegisto.Add(New XElement("c1887", t.Observacoes_Banco))
                                 lista.Add(XrootRegisto)
                             End Sub)

        Return lista
    End Function



End Class
End Namespace
