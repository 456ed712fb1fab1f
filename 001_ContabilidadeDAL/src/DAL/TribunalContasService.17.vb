' Builds the receipts cash-flow XML for years before 2017, and lists fund-source codes that the
' export cannot map; for 2017 or later, both calls are handed to the Ano2017
' TribunalContasService. For receipts, the filtered lines fill scalar fields and grouped records,
' keyed by the first three characters of FF and, where used, the economic classification. Codes
' are translated through lookup dictionaries, and lines whose codes have no entry are dropped. The
' object is serialized to the given path and checked against the XSD, and the errors gathered in
' the shared ListaErros and ListaErrosComXml lists are returned as text, so the file must be
' written before validation runs.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class TribunalContasService

#Region "MapaRecebimentos"

        ''' <summary>
        ''' Returns an empty string when ListaErros is empty after validation; otherwise returns one
        ''' text block per error. Every year below 2017 takes the path below.
        ''' </summary>
        Public Function CreateXML_MapaRecebimentos(Dados As DTOFluxosCaixa, CaminhoFicheiro As String, CaminhoXSD As String, AnoCivil As Integer) As String
            If AnoCivil >= 2017 Then Return New DAL.ExportacaoTribunalContas.Ano2017.TribunalContasService().CreateXML_MapaRecebimentos(Dados, CaminhoFicheiro, CaminhoXSD, AnoCivil)

            Dim FF As Dictionary(Of String, TribunalContasDtos.Recebimentos.c1002485) = GetFFEnumRecebimentos()
            Dim ClassF As Dictionary(Of String, TribunalContasDtos.Recebimentos.c1473) = GetClassfEnumRecebimentos()

            ' A line is kept if any one of Valor1, Valor2 or Valor3 is numeric. The grouped sums
            ' below add Val1, so a kept line with a non-numeric Val1 still takes part in a sum.
            Dim DadosParaMapa = Dados.Linhas.FindAll(Function(y) IsNumeric(y.Valor1) Or IsNumeric(y.Valor2) Or IsNumeric(y.Valor3))

            Dim Objecto As New TribunalContasDtos.Recebimentos.m1000320

            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10

            'S271000420
            '----------
            Objecto.s271000420 = New TribunalContasDtos.Recebimentos.m1000320S271000420
            Objecto.s271000420.c174 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeReceitaDoEstado, 2)
            Objecto.s271000420.c175 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeOperDeTesouraria, 2)
            Objecto.s271000420.c176 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDescontosVencimentosSalariosReceitaDoEstado, 2)
            Objecto.s271000420.c88 = 0

            'm1000320Registo2
            '----------------
            Dim m1000320Registo2 As New List(Of TribunalContasDtos.Recebimentos.m1000320Registo2)

            ' Only lines of this record type with a numeric FF are used. Each key joins the FF
            ' prefix and ClEconomica with '#'. For example, FF "31190" with ClEconomica "04.01.02"
            ' gives "311#04.01.02", which is split back into "311" and "04.01.02". The
            ' classification is then looked up with its dots removed, as "040102". Distinct makes
            ' one record per pair, and its amount is the sum of Val1 over every line with that
            ' pair.
            Dim ReceitaEstado As List(Of DTOFluxosCaixa.Linha) = DadosParaMapa.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitas And IsNumeric(x.FF))
            Dim lstFF As List(Of String) = (From x In ReceitaEstado Select Left(x.FF, 3) + "#" + x.ClEconomica).Distinct().ToList()


            For Each a As String In lstFF
                Dim result As String() = a.Split(New Char() {"#"c})

                Dim fonte As String = result(0)
                Dim classificacao As String = result(1)

                ' A pair whose source or classification has no dictionary entry is skipped with no
                ' error. GetListaFonteFFInvalidasParaExportacaoFluxosCaixa reports the unmapped
                ' sources separately.
                If FF.ContainsKey(fonte) And ClassF.ContainsKey(classificacao.Replace(".", "")) Then
                    Dim new1 As New TribunalContasDtos.Recebimentos.m1000320Registo2
                    new1.c1002485 = FF.Item(fonte)
                    new1.c1002486 = ReceitaEstado.FindAll(Function(x) Left(x.FF, 3) = fonte And x.ClEconomica = classificacao).Sum(Function(x) CDec(x.Val1))
                    new1.c1473 = ClassF.Item(classificacao.Replace(".", ""))

                    m1000320Registo2.Add(new1)
                End If
            Next


            ' Capital receipts are grouped the same way and go into the same list. A pair found in
            ' both record types therefore yields two records in s271000421.
            Dim ReceitaEstadoCapital As List(Of DTOFluxosCaixa.Linha) = DadosParaMapa.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitasCapital And IsNumeric(x.FF))
            Dim lstFFCapital As List(Of String) = (From x In ReceitaEstadoCapital Select Left(x.FF, 3) + "#" + x.ClEconomica).Distinct().ToList()


            For Each a As String In lstFFCapital
                Dim result As String() = a.Split(New Char() {"#"c})

                Dim fonte As String = result(0)
                Dim classificacao As String = result(1)

                If FF.ContainsKey(fonte) And ClassF.ContainsKey(classificacao.Replace(".", "")) Then
                    Dim new1 As New TribunalContasDtos.Recebimentos.m1000320Registo2
                    new1.c1002485 = FF.Item(fonte)
                    new1.c1002486 = ReceitaEstadoCapital.FindAll(Function(x) Left(x.FF, 3) = fonte And x.ClEconomica = classificacao).Sum(Function(x) CDec(x.Val1))
                    new1.c1473 = ClassF.Item(classificacao.Replace(".", ""))

                    m1000320Registo2.Add(new1)
                End If
            Next
            ' Both loops must finish before this array is taken, because later Add calls would not
            ' reach it.
            Objecto.s271000421 = m1000320Registo2.ToArray()

            'S271000422
            '-----------
            Objecto.s271000422 = New TribunalContasDtos.Recebimentos.m1000320S271000422
            Objecto.s271000422.c2042 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_RecebidoTesouroEmContaReceitasProprias, 3)


            'S271000423
            '----------
            Objecto.s271000423 = New TribunalContasDtos.Recebimentos.m1000320S271000423
            Objecto.s271000423.c91 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntReceitasEstado, 2)
            Objecto.s271000423.c92 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntOperTesouraria, 2)


            'S271000424
            '----------
            Dim ValoresNaoZero As List(Of DTOFluxosCaixa.Linha) = Dados.Linhas.FindAll(Function(y) y.Val0 <> 0)

            ' This section reads from the unfiltered Dados.Linhas, keeping lines whose Val0 is
            ' non-zero. A line that only has Val0 set therefore counts here, even though
            ' DadosParaMapa excludes it.
            Objecto.s271000424 = New TribunalContasDtos.Recebimentos.m1000320S271000424
            Objecto.s271000424.c91 = GetValorFluxoCaixa(ValoresNaoZero, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosReceitasEstado, 0)
            Objecto.s271000424.c92 = GetValorFluxoCaixa(ValoresNaoZero, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosOperTesouraria, 0)

            'S271000425
            '----------
            Objecto.s271000425 = New TribunalContasDtos.Recebimentos.m1000320S271000425
            ' Because of the early return for 2017 and later, any year that reaches this line is
            ' at most 2016. So the saldo lookup is the branch taken here.
            Objecto.s271000425.c1000128 = If(AnoCivil <= 2016, GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_SASESaldoGerenciaAnterior, 2), 0)
            Objecto.s271000425.c1000130 = 0

            Dim m1000320Registo As New List(Of TribunalContasDtos.Recebimentos.m1000320Registo)
            Dim new2 As New TribunalContasDtos.Recebimentos.m1000320Registo()
            ' This list always holds exactly one record, with the fixed fund source Item111
            ' carrying the Rec_SaldoGerAnteriorOE value.
            new2.c1002485 = TribunalContasDtos.Recebimentos.c1002485.Item111
            new2.c1002487 = GetValorFluxoCaixa(DadosParaMapa, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorOE, 2)

            m1000320Registo.Add(new2)
            Objecto.s271000465 = m1000320Registo.ToArray()

            'm1000320Registo1
            '----------

            Dim m1000320Registo1 As New List(Of TribunalContasDtos.Recebimentos.m1000320Registo1)

            ' These lines are grouped by FF prefix alone. The result is one record per distinct
            ' three-character prefix found in the FF dictionary, with the sum of Val1 for that
            ' prefix.
            Dim SaldoGerAnterior As List(Of DTOFluxosCaixa.Linha) = DadosParaMapa.FindAll(Function(y) y.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstFFSaldoGerAnteriorRecPropPosseServico And IsNumeric(y.FF))
            Dim lstFFMapa As List(Of String) = (From x In SaldoGerAnterior Select Left(x.FF, 3)).Distinct().ToList()

            For Each a As String In lstFFMapa
                Dim fonte As String = a

                If FF.ContainsKey(fonte) Then
                    Dim new3 As New TribunalContasDtos.Recebimentos.m1000320Registo1
                    new3.c1002485 = FF.Item(fonte)
                    new3.c1002487 = SaldoGerAnterior.FindAll(Function(y) Left(y.FF, 3) = fonte).Sum(Function(y) CDec(y.Val1))

                    m1000320Registo1.Add(new3)
                End If
            Next

            Objecto.s271000473 = m1000320Registo1.ToArray()

            Dim xmlSerializer As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.Recebimentos.m1000320))

            ' The StreamWriter overwrites any existing file at this path. Ending the Using block
            ' closes the file before the XSD validation below runs.
            Using textWriter As New StreamWriter(CaminhoFicheiro)
                xmlSerializer.Serialize(textWriter, Objecto)
            End Using

            ' The lists are cleared so that only errors from this validation are returned. The
            ' loop below reads both lists at the same index, so they are expected to hold the same
            ' number of entries.
            ListaErros.Clear()
            ListaErrosComXml.Clear()

            ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

            Reader.Close()

            Dim line As String = ""

            ' Each error becomes " » ERRO : " plus the message, a line break, the matching XML
            ' text and a blank line.
            For i = 0 To ListaErros.Count - 1
                line += " » ERRO : " + ListaErros(i) + vbCrLf + ListaErrosComXml(i) & vbCrLf & vbCrLf
            Next

            Return line
        End Function

#End Region

#Region "MapaPagamentos"

        ''' <summary>
        ''' The key is the enum member name with every "Item" removed, so a member named Item111
        ''' maps to "111". GetName works from the integer value, so members that share a value give
        ''' the same name. The ContainsKey check keeps only the first one and stops Add from
        ''' throwing on a duplicate key.
        ''' </summary>
        Private Function GetFFEnumPagamentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485)


            Dim dic As New Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485)

            For Each value As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1002485))
                Dim valorInteiro As Integer = CInt(value)
                Dim valorEnum As TribunalContasDtos.Ano2017.Pagamentos.c1002485 = CType(value, TribunalContasDtos.Ano2017.Pagamentos.c1002485)
                Dim key As String = ([Enum].GetName(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1002485), valorInteiro)).Replace("Item", "")
                If Not dic.ContainsKey(key) Then
                    dic.Add(key, valorEnum)
                End If
            Next

            Return dic

        End Function

        ''' <summary>
        ''' Classification keys are built the same way as the fund-source keys. They are dotless,
        ''' which is why callers strip the dots from ClEconomica before a lookup.
        ''' </summary>
        Private Function GetClassfEnumPagamentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484)
            Dim dic As New Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484)


            For Each value As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1484))
                Dim valorInteiro As Integer = CInt(value)
                Dim valorEnum As TribunalContasDtos.Ano2017.Pagamentos.c1484 = CType(value, TribunalContasDtos.Ano2017.Pagamentos.c1484)
                Dim key As String = ([Enum].GetName(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1484), valorInteiro)).Replace("Item", "")
                If Not dic.ContainsKey(key) Then
                    dic.Add(key, valorEnum)
                End If
            Next

            Return dic
        End Function

#End Region

        ''' <summary>
        ''' Returns the distinct three-character FF prefixes that have no key in the chosen map's
        ''' dictionary. For example, prefixes {"311","999"} checked against keys that include "311"
        ''' give {"999"}. Input with no numeric FF gives an empty list. For 2017 and later, the call
        ''' is delegated without the year.
        ''' </summary>
        Public Function GetListaFonteFFInvalidasParaExportacaoFluxosCaixa(Dados As DTOFluxosCaixa, Pagamentos As Boolean, AnoCivil As Integer) As List(Of String)
            If AnoCivil >= 2017 Then Return New DAL.ExportacaoTribunalContas.Ano2017.TribunalContasService().GetListaFonteFFInvalidasParaExportacaoFluxosCaixa(Dados, Pagamentos)

            ' Unlike CreateXML_MapaRecebimentos, this checks every line with a numeric FF,
            ' whatever its record type or values.
            Dim DadosFilter = Dados.Linhas.FindAll(Function(x) IsNumeric(x.FF))
            Dim lstFF As List(Of String) = (From x In DadosFilter Select Left(x.FF, 3)).Distinct().ToList()

            ' Payments are checked against the Ano2017 payments enum even on this path for earlier
            ' years; receipts use the receipts dictionary.
            If Pagamentos = True Then
                Dim FF As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485) = GetFFEnumPagamentos()
                Dim lstffMapa As List(Of String) = (From x In FF Select x.Key).ToList()

                Return lstFF.Except(lstffMapa).ToList()
            Else
                Dim FF As Dictionary(Of String, TribunalContasDtos.Recebimentos.c1002485) = GetFFEnumRecebimentos()
                Dim lstffMapa As List(Of String) = (From x In FF Select x.Key).ToList()

                Return lstFF.Except(lstffMapa).ToList()
            End If
        End Function

    End Class
End Namespace
