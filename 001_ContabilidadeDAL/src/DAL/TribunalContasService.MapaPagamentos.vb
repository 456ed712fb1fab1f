' Builds the payments cash-flow map as XML from the lines of a DTOFluxosCaixa, and lists economic
' classifications that have no matching code. For civil years from 2017 on, both public methods
' hand the work to the Ano2017 TribunalContasService and return its result unchanged. Otherwise
' the lines are filtered by record type, summed per funding source and classification, and placed
' in an m1000321 object. That object is serialized to the given path, and the file is then checked
' against the XSD. Validation works through instance state: CaminhoFicheiroXML,
' NumeroLinhasParaErrosXML, ListaErros, ListaErrosComXml and Reader.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports ContabilidadeDAL.TribunalContasDtos.Ano2017.Pagamentos
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class TribunalContasService

#Region "Validação de Dados Para Exportação"

        ''' <summary>
        ''' Função responsável por devolver as linhas, em que os seus códigos económicos partilhem os seis primeiros dígitos, e que não são válidos
        ''' </summary>
        ''' <param name="Dados">Dados</param>
        ''' <returns>Linhas, em que os códigos económicos partilhem os seis primeiros dígitos, e que não são válidos</returns>
        Public Function GetListaClEconomicaInvalidasParaExportacaoFluxosCaixa(
                ByVal Dados As DTOFluxosCaixa,
                ByVal Pagamentos As Boolean,
                AnoCivil As Integer
            ) As List(Of String)

            ' From 2017 onward the result comes only from the Ano2017 service, and none of the
            ' code below runs.
            If AnoCivil >= 2017 Then
                Return New ExportacaoTribunalContas.Ano2017.TribunalContasService().GetListaClEconomicaInvalidasParaExportacaoFluxosCaixa(Dados, Pagamentos)
            End If

            Dim lstClEconomica2digitos = (From l In Dados.Linhas Where Not String.IsNullOrEmpty(l.ClEconomica) Select Strings.Left(l.ClEconomica.Replace(".", ""), 6)).Distinct.ToList()

            ' The flag picks which dictionary's keys are valid. Except returns the prefixes that
            ' are not keys, with no duplicates, so an empty list means every prefix is known.
            If Pagamentos = True Then
                Dim Dic = Me.GetClassfEnumPagamentos
                Dim lstClEconomica As List(Of String) = (From kv In Dic Select kv.Key).ToList
                Return lstClEconomica2digitos.Except(lstClEconomica).ToList
            Else
                Dim Dic = Me.GetClassfEnumRecebimentos
                Dim lstClEconomica As List(Of String) = (From kv In Dic Select kv.Key).ToList
                Return lstClEconomica2digitos.Except(lstClEconomica).ToList
            End If


        End Function

#End Region

#Region "Mapa Pagamentos"

#Region "Criação do XML"
        ''' <summary>
        ''' Função responsável por criar o XML do Tribunal de contas dos Controls do Fluxo de Caixa de Pagamentos
        ''' </summary>
        ''' <param name="Dados">Dados</param>
        ''' <param name="CaminhoFicheiro">Caminho Ficheiro</param>
        ''' <param name="CaminhoXSD">Caminho do XSD</param>
        ''' <returns>Lista de erros que ocorreram</returns>
        Public Function CreateXML_MapaPagamentos(
                ByVal Dados As DTOFluxosCaixa,
                ByVal CaminhoFicheiro As String,
                ByVal CaminhoXSD As String,
                ByVal AnoCivil As Integer
            ) As String

            ' AnoCivil is passed on to the delegated call as well.
            If AnoCivil >= 2017 Then
                Return New ExportacaoTribunalContas.Ano2017.TribunalContasService().CreateXML_MapaPagamentos(Dados, CaminhoFicheiro, CaminhoXSD, AnoCivil)
            End If

            Dim DicF_F As Dictionary(Of String, c1002485) = Me.GetFFEnumPagamentos
            Dim DicClassEco As Dictionary(Of String, c1484) = Me.GetClassfEnumPagamentos
            Dim XML As New m1000321
            ' These values are stored on the instance. This method does not read them again
            ' itself.
            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10

            'Linhas Entrega ao Tesouro
            Dim FluxosFiltradosEntregas As List(Of DTOFluxosCaixa.Linha) = (From control In Dados.Linhas Where IsNumeric(control.Valor1) Or IsNumeric(control.Valor2) Or IsNumeric(control.Valor3)).ToList
            'Retenções
            Dim FluxosFiltradosRetincoesSalarios As List(Of DTOFluxosCaixa.Linha) = (From control In Dados.Linhas Where control.Val0 <> 0).ToList
            'Alínea 11.1.1.4 de Despesas
            Dim FluxosFiltradosLstClassEcoFFDespesas As List(Of DTOFluxosCaixa.Linha) = (From control In FluxosFiltradosEntregas Where control.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_LstClassEcoFFDespesas And IsNumeric(control.FF)).ToList

            Dim lstFFSubstituicao = (From l In FluxosFiltradosLstClassEcoFFDespesas Select String.Concat(Strings.Left(l.FF, 3), "#", Strings.Left(l.ClEconomica.Replace(".", ""), 6))).Distinct.ToList

            Dim lstXml As New List(Of m1000321Registo)

            For Each key As String In lstFFSubstituicao
                Dim FF As String
                Dim CL As String
                ' FF and the dot-stripped prefix never contain "#", so splitting the key gives
                ' back exactly the two parts.
                Dim chave() As String = key.Split("#"c)
                FF = chave(0)
                CL = chave(1)

                ' A pair whose FF prefix is not in the dictionary is dropped without any error,
                ' and its amounts do not appear in the XML.
                If DicF_F.ContainsKey(FF) Then

                    Dim ClassEconomica As c1484
                    ' An unknown prefix falls back to Item060203. Its lines are still summed under
                    ' their own prefix, so two unknown prefixes produce two separate Item060203
                    ' records.
                    If DicClassEco.ContainsKey(CL) Then
                        ClassEconomica = DicClassEco(CL)
                    Else
                        ClassEconomica = c1484.Item060203
                    End If

                    'Cabeçalho
                    Dim Registo7 As New m1000321Registo
                    Registo7.c1002485 = DicF_F.Item(FF) 'Fundo Financiador
                    ' The sum covers only lines matching both parts of the key. CDec fails if Val1
                    ' cannot be converted to a decimal.
                    Registo7.c1002486 = (From c In FluxosFiltradosLstClassEcoFFDespesas Where Strings.Left(c.FF, 3) = FF And Strings.Left(c.ClEconomica.Replace(".", ""), 6) = CL).Sum(Function(x) CDec(x.Val1))  'Saldo
                    Registo7.c1484 = ClassEconomica 'Classificação Economica
                    lstXml.Add(Registo7)
                End If
            Next

            'Cabeçalho
            XML.s271000426 = lstXml.ToArray

            'Entrada Tesouro
            XML.s271000427 = New m1000321S271000427
            ' Treasury delivery and the "Importancias" and next-period balance fields draw on the
            ' lines that have a numeric Valor1, Valor2 or Valor3. The final argument differs from
            ' call to call (3, 2 or 1).
            XML.s271000427.c2054 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_EntregaTesouroContaReceitasProprias, 3)

            'Retenções
            XML.s271000428 = New m1000321S271000428
            ' The withholding fields, and c176 further down, use only the lines whose Val0 is
            ' non-zero, with 0 as the final argument.
            XML.s271000428.c91 = Me.GetValorFluxoCaixa(FluxosFiltradosRetincoesSalarios, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosReceitasEstado, 0)
            XML.s271000428.c92 = Me.GetValorFluxoCaixa(FluxosFiltradosRetincoesSalarios, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosOperTesouraria, 0)

            'Importancias Entretes 
            XML.s271000429 = New m1000321S271000429
            XML.s271000429.c91 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntReceitasEstado, 2)
            XML.s271000429.c92 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntOperTesouraria, 2)

            'Saldo Gerência Seguinte
            XML.s271000430 = New m1000321S271000430
            XML.s271000430.c174 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteReceitaEstado, 2)
            XML.s271000430.c175 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteOperTesouraria, 2)
            XML.s271000430.c176 = Me.GetValorFluxoCaixa(FluxosFiltradosRetincoesSalarios, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDescontosVencSalariosReceitaEstado, 0)
            ' c88 is always written as zero rather than computed.
            XML.s271000430.c88 = 0

            '431 Programas de desenvolvimento Regional e Local)
            XML.s271000431 = New m1000321S271000431
            ' Both sections 431 and 432 are filled with fixed zeros.
            XML.s271000431.c1000126 = 0
            XML.s271000431.c1000127 = 0

            '432 Programas de desenvolvimento Regional e Local)
            XML.s271000432 = New m1000321S271000432
            XML.s271000432.c1000129 = 0
            XML.s271000432.c1000131 = 0

            Dim lst1 As New List(Of m1000321Registo1)
            Dim Registo5 As New m1000321Registo1
            ' This section always holds exactly one record, with the fixed funding source Item111.
            Registo5.c1002485 = c1002485.Item111
            Registo5.c1002487 = Me.GetValorFluxoCaixa(FluxosFiltradosEntregas, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDotacoesOrcamentaisOE, 1)
            lst1.Add(Registo5)
            XML.s271000479 = lst1.ToArray

            'Saldos gerência seguinte dos FF de Recebimentos proprios/posse do estado
            Dim lst2 As New List(Of m1000321Registo2)

            ' This follows the same pattern as the first section but groups by FF prefix alone.
            ' Only lines of the next-period balance list type that have a numeric FF are included.
            Dim FluxosFiltradosSaldoGerenciaSguinteFF As List(Of DTOFluxosCaixa.Linha) = (From control In FluxosFiltradosEntregas Where control.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteLstFFRecPropPosseServico And IsNumeric(control.FF)).ToList
            Dim lstFFSaldoGeranciaSeguinte = (From l In FluxosFiltradosSaldoGerenciaSguinteFF Select Strings.Left(l.FF, 3)).Distinct.ToList

            For Each _FF_ As String In lstFFSaldoGeranciaSeguinte
                Dim FF As String
                FF = _FF_
                If DicF_F.ContainsKey(FF) Then
                    Dim Registo6 As New m1000321Registo2
                    Registo6.c1002485 = DicF_F.Item(FF)
                    ' Every line of the group with the same three-character FF prefix adds its
                    ' Val1 to one balance.
                    Registo6.c1002487 = (From c In FluxosFiltradosSaldoGerenciaSguinteFF Where Strings.Left(c.FF, 3) = FF).Sum(Function(x) CDec(x.Val1))  'Saldo
                    lst2.Add(Registo6)
                End If

            Next
            XML.s271000481 = lst2.ToArray

            ' The file at CaminhoFicheiro is overwritten. The Using block closes the writer before
            ' validation, so the whole XML is on disk when it is checked.
            Dim Serializer As New XmlSerializer(GetType(m1000321))
            Using sw As StreamWriter = New StreamWriter(CaminhoFicheiro)
                Serializer.Serialize(sw, XML)
            End Using

            'Valida o XML gerado contra o XSD - Apenas para Valores Condificados
            ListaErros.Clear()
            ' Both lists are emptied first, so errors from an earlier export do not appear in this
            ' result.
            ListaErrosComXml.Clear()
            ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
            ' Reader is closed only after validation has returned.
            Me.Reader.Close()

            Dim StringErros As String = ""
            ' Each message is paired by index with its ListaErrosComXml entry, so that list must
            ' hold at least as many items as ListaErros. With no errors the result is an empty
            ' string.
            For i As Integer = 0 To ListaErros.Count - 1 Step 1
                StringErros &= " » ERRO : " & ListaErros(i) & ControlChars.NewLine & ListaErrosComXml(i) & ControlChars.NewLine & ControlChars.NewLine
            Next
            Return StringErros
        End Function

#End Region

#End Region

    End Class
End Namespace
