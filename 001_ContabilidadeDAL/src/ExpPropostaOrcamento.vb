''' <summary>
''' Turns a year's budget proposals from OrcamentoService into export objects of the
''' JS_ControloOrcamental and JS_ControloOrcamentalAux kinds. CarregaDados groups proposal rows that
''' share the same eight classification fields into one OLINHA each, summing their amounts.
''' CarregaDadosPropAux copies the auxiliary rows one-to-one. Each method stamps the header with the
''' year, unit, extraction date and software version it is given, and neither keeps any state
''' between calls.
''' </summary>
Public Class ExpPropostaOrcamento
    Public Sub New()
    End Sub

    Public Function CarregaDados(dt_ext As String, sw_ver As String, uo As String, idEscola As Integer, ano As Integer)

        Dim svcPropOrc As New DAL.OrcamentoService
        Dim propostas As Generic.List(Of DALDTOs.DTOPropostaOrcamento)
        'carrega os dados
        propostas = svcPropOrc.GetValoresPropostaOrcamento(ano)


        ' Rows missing CE1, CE2 or BLC are dropped here, so they never produce a line or add to
        ' any sum.
        Dim propostas_selected As List(Of DALDTOs.DTOPropostaOrcamento) = propostas.FindAll(Function(x) x.Proposta.CE1 <> "" And x.Proposta.CE2 <> "" And x.Proposta.BLC <> "")

        Dim propostaJs As New JS_ControloOrcamental.PropostaOrcamento
        propostaJs.ANO = ano
        propostaJs.dt_ext = dt_ext
        propostaJs.sw_ver = sw_ver
        propostaJs.UO = uo

        propostaJs.O_LINHAS = New Generic.List(Of JS_ControloOrcamental.OLINHA)


        ' The grouping key joins ACT, BLC, CE1, CE2, CT, DCE, DCT and FOFI with "#". Distinct
        ' keeps one entry per combination, in order of first appearance, so line order follows the
        ' service's row order.
        Dim chave_validas As List(Of String) = propostas_selected.Select(Function(x) x.Proposta.ACT & "#" & x.Proposta.BLC & "#" & x.Proposta.CE1 &
                                             "#" & x.Proposta.CE2 & "#" & x.Proposta.CT & "#" & x.Proposta.DCE &
                                             "#" & x.Proposta.DCT & "#" & x.Proposta.FOFI).Distinct.ToList

        For Each chave As String In chave_validas

            Dim itens As List(Of DALDTOs.DTOPropostaOrcamento) = propostas_selected.FindAll(Function(x) (x.Proposta.ACT & "#" & x.Proposta.BLC & "#" & x.Proposta.CE1 &
                                             "#" & x.Proposta.CE2 & "#" & x.Proposta.CT & "#" & x.Proposta.DCE &
                                             "#" & x.Proposta.DCT & "#" & x.Proposta.FOFI) = chave)

            If itens.Count = 0 Then
                Continue For
            End If

            ' Every row in the group has equal key fields, so the first row's values stand for the
            ' whole group.
            Dim item As DALDTOs.DTOPropostaOrcamento = itens.FirstOrDefault

            Dim linha As New JS_ControloOrcamental.OLINHA

            linha.ACT = item.Proposta.ACT
            linha.BLC = item.Proposta.BLC
            linha.CE1 = item.Proposta.CE1
            linha.CE2 = item.Proposta.CE2
            linha.CT = item.Proposta.CT
            linha.DCE = item.Proposta.DCE
            linha.DCT = item.Proposta.DCT
            linha.FOFI = item.Proposta.FOFI

            ' Distinct JST texts are joined with "; ". For example, "A", "A" and "B" become "A;
            ' B".
            Dim DSPs = itens.Select(Function(x) x.Proposta.JST).Distinct.ToList

            linha.JST = String.Join("; ", DSPs)

            ' With a single row, DSP_REG is that row's value, possibly null, unless
            ' MostrarSemValor forces it to 0. With several rows the values are summed, null
            ' counting as 0: rows of 10 and null give 10.
            If itens.Count = 1 Then
                If itens.Item(0).MostrarSemValor() Then
                    linha.DSP_REG = 0
                Else
                    linha.DSP_REG = item.Proposta.DSP_REG
                End If

            Else
                Dim somaDSP_REG As Double = itens.Sum(Function(x) x.Proposta.DSP_REG.GetValueOrDefault())
                linha.DSP_REG = somaDSP_REG
            End If


            ' These three amounts are summed in every case, whether the group has one row or many.
            linha.DSP_COR = itens.Sum(Function(x) x.Proposta.DSP_COR)
            linha.NEL = itens.Sum(Function(x) x.Proposta.NEL)
            linha.PRP = itens.Sum(Function(x) x.Proposta.PRP)
            propostaJs.O_LINHAS.Add(linha)


        Next

        Return propostaJs


    End Function

    Public Function CarregaDadosPropAux(dt_ext As String, sw_ver As String, uo As String, idEscola As Integer, ano As Integer)

        Dim svcPropOrcAux As New DAL.OrcamentoService
        Dim propostaAux As Generic.List(Of DALDTOs.DTOPropostaOrcamentoAux)
        'carrega os dados
        propostaAux = svcPropOrcAux.GetValoresPropostaOrcamentoAuxAnoEconomico(ano)

        ' Rows kept need a non-empty Atividade and FF and a VAL that IsNumeric accepts. Nothing is
        ' grouped, so each surviving row becomes one line.
        Dim propostas_selected2 = propostaAux.FindAll(Function(x) x.Atividade <> "" And x.FF <> "" And IsNumeric(x.PropostaAux.VAL))

        Dim PropostaS As New JS_ControloOrcamentalAux.PropostaOrcamentoAux
        PropostaS.ANO = ano
        PropostaS.dt_ext = dt_ext
        PropostaS.sw_ver = sw_ver
        PropostaS.UO = uo

        PropostaS.O_LINHAS = New Generic.List(Of JS_ControloOrcamentalAux.OLINHA)

        ' CodInstAct holds the most recent non-blank installation code, so it depends on row
        ' order.
        Dim CodInstAct = ""
        For Each propAux In propostas_selected2
            If Trim(propAux.CodInstalacao) <> "" Then
                CodInstAct = propAux.CodInstalacao
            End If

            Dim linhaAux As New JS_ControloOrcamentalAux.OLINHA
            linhaAux.ACT = propAux.PropostaAux.ACT
            linhaAux.GRP = propAux.PropostaAux.GRP
            ' A row with a blank installation inherits the last non-blank one seen. For example,
            ' "A", "", "B", "" become A, A, B, B. Blank rows before the first code get "".
            linhaAux.INST = If(Trim(propAux.CodInstalacao) = "", CodInstAct, propAux.CodInstalacao)
            linhaAux.ALN = propAux.PropostaAux.ALN

            linhaAux.VAL = propAux.PropostaAux.VAL
            linhaAux.FOFI = propAux.PropostaAux.FOFI

            PropostaS.O_LINHAS.Add(linhaAux)
        Next

        Return PropostaS

    End Function
End Class
