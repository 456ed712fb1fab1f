' Builds two annual XML submissions for a school from its accounting data: a balance sheet (BLC)
' and a correspondence between local and central chart accounts (CPLC). Each public method fills a
' header with year, NIF, generation time and periodicity, then builds the records. It serializes
' the object graph with XmlSerializer to the given path and returns whatever GetErrosValidacao
' reports for that file against the XSD and global type schemas. Both set CaminhoFicheiroXML and
' NumeroLinhasParaErrosXML on the instance before writing, so they change state shared across the
' partial class. Early returns give a Portuguese message string and write no file.
Imports System.Xml.Serialization
Imports System.IO
Imports TribunalContasModels.Ano2018
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Namespace DAL
Partial Public Class TribunalContasService2018

#Region "Balanço - BLC"

    ''' <summary>
    ''' Lista may be supplied already computed; only a Nothing list triggers a fresh balance map
    ''' query for the school, year and date range. The result is a message when there is nothing to
    ''' send or a code is invalid, otherwise the validation result of the written file.
    ''' </summary>
    Public Function CreateXML_Balanco(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal NIFEscola As String, ByVal Lista As List(Of SNCMapaBalanco.Dados), ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, ByVal LstFicheiroXSDGlobalTypes As List(Of String), ByVal DataInicio As Date, ByVal DataFim As Date) As String
        Dim bl As New SNCMapaBalanco
        Dim ListaMapaBalanco As New List(Of SNCMapaBalanco.Dados)

        If Lista Is Nothing Then
            Lista = bl.GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)
        End If

        ' An empty map stops here, before any file is written or instance fields are changed.
        If Lista.Count = 0 Then
            Return "Não há registos."
        End If

        'só quero as linhas que tem código
        ListaMapaBalanco = Lista.FindAll(Function(x) x.CodigoB <> "")


        Dim ficheiro As New TribunalContasModels.Ano2018.BLC
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        ficheiro.Cabecalho = New TribunalContasModels.Ano2018.BLCCabecalho
        ficheiro.Cabecalho.Ano = AnoEconomico.ToString
        ' Local time, formatted without offset or fractional seconds.
        ficheiro.Cabecalho.Data = System.DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
        ficheiro.Cabecalho.Entidade = NIFEscola
        ficheiro.Cabecalho.Periodicidade = TribunalContasModels.Ano2018.PeriodicidadeBLC.A

        ficheiro.Cabecalho.Periodo = "014"
        ficheiro.Cabecalho.PlanoContasLocal = PlanoContasLocal

        Dim msg As String = ""

        'create registos
        Dim MapaRubricas As Dictionary(Of Integer, String) = MilaLia.Core.Extensions.Enums.AsDictionary(Of RubricaBLC)()

        Dim lstreg As New List(Of TribunalContasModels.Ano2018.BLCRegisto)
        ' iiii numbers the records from 1, and is reset later to number the aggregate rows.
        Dim iiii As Integer = 1
        For Each linha In ListaMapaBalanco

            ' A CodigoB is valid only if it appears among the dictionary's string values; the
            ' first unknown code aborts the loop, and its message is returned before anything is
            ' serialized.
            If MapaRubricas.Values.Contains(linha.CodigoB) = False Then
                msg = "O código " & linha.CodigoB & " não é válido para a estrutura do ficheiro xml"
                Exit For
            End If

            Dim lr As New TribunalContasModels.Ano2018.BLCRegisto
            lr.ID_Registo = iiii.ToString
            ' The code groups place each record under its macro and aggregating heading: B01–B10
            ' with B54 and B56 are non-current assets, B11–B23 current assets, B24–B35 equity,
            ' B36–B42 with B55 current liabilities, and B43–B53 non-current liabilities.
            If linha.CodigoB.IsIn("B01", "B02", "B03", "B04", "B05", "B06", "B07", "B08", "B09", "B10", "B54", "B56") Then
                lr.MacroRubrica = MacroRubricaBLC.Ativo
                lr.RubricaAgregadora = RubricaAgregadoraBLC.AtivoNaoCorrente
            ElseIf linha.CodigoB.IsIn("B11", "B12", "B13", "B14", "B15", "B16", "B17", "B18", "B19", "B20", "B21", "B22", "B23") Then
                lr.MacroRubrica = MacroRubricaBLC.Ativo
                lr.RubricaAgregadora = RubricaAgregadoraBLC.AtivoCorrente
            ElseIf linha.CodigoB.IsIn("B24", "B25", "B26", "B27", "B28", "B29", "B30", "B31", "B32", "B33", "B34", "B35") Then
                lr.MacroRubrica = MacroRubricaBLC.PatrimonioLiquido
                lr.RubricaAgregadora = RubricaAgregadoraBLC.PatrimonioLiquidoCorrente
            ElseIf linha.CodigoB.IsIn("B36", "B37", "B38", "B39", "B40", "B41", "B42", "B55") Then
                lr.MacroRubrica = MacroRubricaBLC.Passivo
                lr.RubricaAgregadora = RubricaAgregadoraBLC.PassivoCorrente
            ElseIf linha.CodigoB.IsIn("B43", "B44", "B45", "B46", "B47", "B48", "B49", "B50", "B51", "B52", "B53") Then
                lr.MacroRubrica = MacroRubricaBLC.Passivo
                lr.RubricaAgregadora = RubricaAgregadoraBLC.PassivoNaoCorrente
            End If
            lr.Notas = linha.Notas

            ' Reverse lookup of the integer key for the code; the validity check above already
            ' guaranteed a match, so FirstOrDefault yields a real entry here.
            Dim key As Integer = (From r In MapaRubricas Where r.Value = linha.CodigoB).FirstOrDefault.Key
            lr.Rubrica = key
            ' Values get two decimals in the current culture, so the separator may still be a
            ' comma at this point; the aggregation below relies on that.
            lr.ValorAnoAnterior = linha.ValorN1.ToString("0.00")
            lr.ValorAnoCorrente = linha.ValorN.ToString("0.00")

            lstreg.Add(lr)

            iiii += 1
        Next

        If msg <> "" Then
            'validação falhou
            Return msg
        End If

        ficheiro.Resumo = New BLCResumo
        Dim lr1 As New List(Of TribunalContasModels.Ano2018.BLCResumoResumoMacroRubrica)
        Dim SNCLinha As SNCMapaBalanco.Dados

        ' Totals come from the unfiltered Lista, because total lines are found by CodigoLinha
        ' rather than CodigoB. lr1.Count + 1 gives the four macro rows IDs 1 to 4 in this fixed
        ' order.
        SNCLinha = Lista.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalAtivo.Codigo)
        lr1.Add(CriaLinhaResumoMacroRubricaBalanco(lr1.Count + 1, SNCLinha, MacroRubricaBLC.Ativo))

        SNCLinha = Lista.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido.Codigo)
        lr1.Add(CriaLinhaResumoMacroRubricaBalanco(lr1.Count + 1, SNCLinha, MacroRubricaBLC.PatrimonioLiquido))

        SNCLinha = Lista.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPassivo.Codigo)
        lr1.Add(CriaLinhaResumoMacroRubricaBalanco(lr1.Count + 1, SNCLinha, MacroRubricaBLC.Passivo))

        SNCLinha = Lista.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPatriLiquPassivo.Codigo)
        lr1.Add(CriaLinhaResumoMacroRubricaBalanco(lr1.Count + 1, SNCLinha, MacroRubricaBLC.PatrimonioLiquidoPassivo))
        ficheiro.Resumo.ResumoMacroRubrica = lr1.ToArray()

        'agregar
        Dim listaRubricasAgregadoras As List(Of String) = lstreg.Select(Function(x) CInt(x.MacroRubrica) & "#" & CInt(x.RubricaAgregadora)).Distinct.ToList

        Dim lrubBC As New List(Of TribunalContasModels.Ano2018.BLCResumoResumoRubricaAgregadora)
        iiii = 1
        For Each rubA In listaRubricasAgregadoras

            ' Collects every record filed under this key so their values can be summed.
            Dim lrbl4 As List(Of TribunalContasModels.Ano2018.BLCRegisto) = lstreg.FindAll(Function(x) x.MacroRubrica & "#" & x.RubricaAgregadora = rubA)

            ' Splitting the key recovers the two integers for the aggregate row.
            Dim partes As String() = rubA.Split("#"c)
            Dim vlrbbc As New TribunalContasModels.Ano2018.BLCResumoResumoRubricaAgregadora
            vlrbbc.ID_ResumoRubricaAgregadora = iiii.ToString
            vlrbbc.MacroRubrica = CInt(partes(0))
            vlrbbc.Notas = ""
            vlrbbc.RubricaAgregadora = CInt(partes(1))
            ' CDec parses the culture-formatted strings, so these sums must run before the comma
            ' replacement below; under a comma culture, records holding "10,50" and "2,25" sum to
            ' 12.75.
            vlrbbc.TotalAnoAnterior = CriaValorParaXML(lrbl4.Sum(Function(x) CDec(x.ValorAnoAnterior)))
            vlrbbc.TotalAnoCorrente = CriaValorParaXML(lrbl4.Sum(Function(x) CDec(x.ValorAnoCorrente)))
            lrubBC.Add(vlrbbc)
            iiii += 1
        Next
        ficheiro.Resumo.ResumoRubricaAgregadora = lrubBC.ToArray

        ' Only now are per-record values switched to a dot separator for the XML; the "0.00"
        ' format emits no grouping separators, so replacing commas touches only the decimal mark.
        For Each r In lstreg
            r.ValorAnoAnterior = r.ValorAnoAnterior.Replace(",", ".")
            r.ValorAnoCorrente = r.ValorAnoCorrente.Replace(",", ".")
        Next
        ficheiro.Registos = lstreg.ToArray

        Dim serializer As XmlSerializer = New XmlSerializer(GetType(TribunalContasModels.Ano2018.BLC))
        ' StreamWriter overwrites any existing file at the path.
        Using writer As New StreamWriter(CaminhoFicheiro)
            serializer.Serialize(writer, ficheiro)
        End Using

        ' Called after the Using block, so the writer is flushed and closed before the file at
        ' CaminhoFicheiro is validated.
        Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
    End Function

    ''' <summary>
    ''' Builds one macro summary row from a total line of the balance map. Notes and both year
    ''' values come from that line, passed through CDec and CriaValorParaXML, the same path used for
    ''' the aggregate totals.
    ''' </summary>
    Private Function CriaLinhaResumoMacroRubricaBalanco(ByVal ID As Integer, ByVal Info As SNCMapaBalanco.Dados, ByVal MacroRubrica As MacroRubricaBLC) As TribunalContasModels.Ano2018.BLCResumoResumoMacroRubrica
        Dim lr1 As New TribunalContasModels.Ano2018.BLCResumoResumoMacroRubrica
        lr1.ID_ResumoMacroRubrica = ID.ToString
        lr1.MacroRubrica = MacroRubrica
        lr1.Notas = Info.Notas

        lr1.TotalAnoAnterior = CriaValorParaXML(CDec(Info.ValorN1))
        lr1.TotalAnoCorrente = CriaValorParaXML(CDec(Info.ValorN))

        Return lr1
    End Function

#End Region

#Region "Correspondencia Plano Contas Local/Central - CPLC"
    ''' <summary>
    ''' Pairs each central chart account with the school's local accounts that fall under it and
    ''' writes the CPLC file. Returns the validation result, or a message when the central chart for
    ''' the year yields no accounts.
    ''' </summary>
    Public Function CreateXML_CorrespPlanoContasLocal_PlanoContasCentral(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal NIFEscola As String, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, ByVal LstFicheiroXSDGlobalTypes As List(Of String)) As String

        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10


        Dim svcC As New ContasService
        'plano contas local
        Dim dtoC As Dictionary(Of String, DALDTOs.DTOContas) = svcC.GetContas(IdEscola, False, AnoEconomico)

        ' lst2 holds code, description and active flag for each local account; entries are removed
        ' as they are assigned, so it shrinks through the main loop.
        Dim lst2 As New List(Of Tuple(Of String, String, Boolean))
        Dim conCats = dtoC.Values.ToList

        For Each c In conCats
            lst2.Add(Tuple.Create(c._CodigoConta, c._DescricaoConta, c._ContaAtiva))
        Next

        Dim mapaContasCentralLocal As Dictionary(Of String, String) = dtoC.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)


        Dim dicContasCategoria As New Dictionary(Of String, DALDTOs.DTOContas)
        ' dicContasCategoria indexes local accounts by code for the analytic lookups. It keeps the
        ' first account for a duplicate code and, from 2019, skips codes starting with 0 except
        ' those starting with 07.
        For Each c In conCats
            If AnoEconomico >= 2019 AndAlso c._CodigoConta.StartsWith("0") AndAlso Not c._CodigoConta.StartsWith("07") Then
                'contas começadas por 0 antes eram 'janelas' para fazer os novos códigos N2019 e foram descativadas
                'não apresentar as antigas
            Else
                If Not dicContasCategoria.ContainsKey(c._CodigoConta) Then
                    dicContasCategoria.Add(c._CodigoConta, c)
                End If
            End If

        Next

        'criar ficheiro vazio
        Dim ficheiro As New CPLC
        ficheiro.Cabecalho = New CPLCCabecalho
        ficheiro.Cabecalho.Ano = AnoEconomico.ToString
        ficheiro.Cabecalho.Data = System.DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
        ficheiro.Cabecalho.Entidade = NIFEscola
        ficheiro.Cabecalho.Periodicidade = PeriodicidadeCPLC.A

        ficheiro.Cabecalho.Periodo = "012"
        ficheiro.Cabecalho.PlanoContasLocal = PlanoContasLocal

        ' Central accounts are processed in the order this list returns them. That order fixes
        ' both ID sequences and decides which central account claims a shared local account first.
        Dim planoCentral As List(Of ContaPlanoCentral) = Get_PlanoContasCentral(AnoEconomico)

        'limpar contas antes do ano 2019
        If AnoEconomico >= 2019 Then
            'existe uma janela nas contas milhões usavam para resolver a troca das contas em 2019
            'não são enviadas
            lst2.RemoveAll(Function(x) x.Item1.StartsWith("0") AndAlso Not x.Item1.StartsWith("07"))
        End If

        Dim lr As New List(Of CPLCContaCentral)
        Dim idconetst1 As Integer = 1
        ' idconetst1 numbers central accounts; idconetst2 numbers local entries across the whole
        ' file, not per central account.
        Dim idconetst2 As Integer = 1
        For Each c In planoCentral
            Dim codContaCentral As String = c.ContaCentral
            ' Descriptions are cut to 150 characters, here and for the local entries below.
            Dim descricaoContaCentral As String = Left(c.Descricao, 150)
            Dim tipo As String = c.TipoConta

            'verificar se tem conta no mapa Plano Contas Local/Central    
            Dim consseparador As String = codContaCentral.Replace(".", "") 'codigo conta sem o separador

            Dim CPLCContaCentral As New CPLCContaCentral
            CPLCContaCentral.ContaCentral = codContaCentral
            CPLCContaCentral.Descricao = descricaoContaCentral
            CPLCContaCentral.ID_ContaCentral = idconetst1.ToString

            Dim lconlocais As New List(Of CPLCContaCentralContaLocal)
            ' An analytic central account gets exactly one local entry, using the central code
            ' itself. Its description comes from the local account whose code equals the central
            ' code without dots (11.1 looks up 111) and falls back to the central description.
            If tipo = "A" Then
                'a central é analitica logo a local não precisa de ter submovimentos
                Dim desctmp As String = descricaoContaCentral
                Dim idctmp As Integer = 1
                If dicContasCategoria.ContainsKey(consseparador) Then
                    desctmp = dicContasCategoria(consseparador)._DescricaoConta
                    idctmp = dicContasCategoria(consseparador)._PKConta
                End If
                Dim conlocal As New CPLCContaCentralContaLocal
                conlocal.ContaLocal = codContaCentral
                conlocal.Descricao = desctmp
                conlocal.ID_ContaCentral = CPLCContaCentral.ID_ContaCentral
                conlocal.ID_ContaLocal = idconetst2.ToString
                conlocal.TipoConta = tipo
                lconlocais.Add(conlocal)
                idconetst2 += 1
            Else
                'a central é sintética pode se que haja ou n ação de uma ou varias locais que caiam nessa

                Dim lstcommesmocodcentral As List(Of Tuple(Of String, String, Boolean)) = lst2.FindAll(Function(x) x.Item1.StartsWith(consseparador))

                ' Local accounts match by prefix of the dotless central code, so central 21 takes
                ' local 211 and 2111. With no match, the central account is reported as its own
                ' local entry.
                If lstcommesmocodcentral.Count = 0 Then
                    'caso n tenha movèimentos com centrais iguais (possivel) vou por a nota
                    Dim conlocal As New CPLCContaCentralContaLocal
                    conlocal.ContaLocal = codContaCentral
                    conlocal.Descricao = descricaoContaCentral
                    conlocal.ID_ContaCentral = CPLCContaCentral.ID_ContaCentral
                    conlocal.ID_ContaLocal = idconetst2.ToString
                    conlocal.TipoConta = tipo
                    lconlocais.Add(conlocal)
                    idconetst2 += 1
                Else
                    'iitem1 codigo conta 
                    '    item2 descricao
                    '    item3 se a conta é ativa ou n
                    'caso tenha
                    For Each cct In lstcommesmocodcentral
                        ' Codes starting with 2 lose their spaces, then the two helpers rework the
                        ' code toward the central structure; the final code is the one written to
                        ' the file.
                        Dim conlocal As New CPLCContaCentralContaLocal
                        Dim codl As String = cct.Item1
                        If codl.StartsWith("2") Then codl = codl.Replace(" ", "")

                        'a contacentral local gerado na 3 fase ja pode ter separador
                        codl = GetContaPlanoCentralSemLetras(AnoEconomico, codl)
                        'a central de pode pode ter separador e letras (códigos errados abaixo do nivel 4)
                        '2022/11/23 colocar também o caso da representação gráfica
                        codl = ContaPlanoCentral.ContaLocalToEstruturaCentral(codContaCentral, codl)

                        conlocal.ContaLocal = codl
                        conlocal.Descricao = Left(cct.Item2, 150)
                        conlocal.ID_ContaCentral = CPLCContaCentral.ID_ContaCentral
                        conlocal.ID_ContaLocal = idconetst2.ToString
                        ' Active local accounts are typed M, inactive ones A.
                        conlocal.TipoConta = If(cct.Item3, "M", "A")
                        lconlocais.Add(conlocal)
                        idconetst2 += 1
                        ' Removing the matched account from lst2 lists each local account under
                        ' only the first central account whose prefix it matches. The loop walks
                        ' the separate filtered list, so the removal does not disturb it.
                        lst2.Remove(cct)
                    Next

                End If
            End If

            CPLCContaCentral.ContasLocais = lconlocais.ToArray
            lr.Add(CPLCContaCentral)

            idconetst1 += 1
        Next

        ' Every central account adds one entry, so this happens only when the central chart list
        ' is empty.
        If lr.Count = 0 Then
            Return "Não há registos."
        End If

        ficheiro.ContasCentrais = lr.ToArray

        Dim serializer As XmlSerializer = New XmlSerializer(GetType(CPLC))
        ' Same serialize-then-validate sequence as the balance sheet: the file is overwritten and
        ' closed, then checked against the schemas.
        Using writer As New StreamWriter(CaminhoFicheiro)
            serializer.Serialize(writer, ficheiro)
        End Using

        Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
    End Function


#End Region

End Class
End Namespace
