' Totals payroll-related amounts per funding source for a balance sheet of personnel rubrics.
' GetValoresGuias_DVencimentos sums guide values for a year, a set of months and a funding source,
' filtered by discount type. CheckValoresEntidadesPatronais adds one rubric's requested amount
' into per-funding-source dictionaries, chosen by VencimentosService checks on the rubric name.
' InsertLineBalanceteRubricaPessoal_V2 builds one DTOBalancete line and changes the lists it
' receives: it removes the requisitions and payroll rubric entries it counts and alters the
' matched guides' keys. Callers that share those lists across calls therefore see only what
' earlier calls left.
Imports GalmelioDal
Imports System.Data.SqlClient
Imports InovarServices.DALDTOs
Imports InovarServices.DALDTOsPESSOAL
Imports System.Linq
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class BalanceteServiceNew

#Region "Fun. Auxiliares"

#Region "ObterVencimetosDesc e..."



        'AUXILIARES!
        Private Function GetValoresGuias_DVencimentos(ByVal GuiasDoMes_V2 As List(Of Tuple(Of Integer, String, Integer, Date, Double, Integer)), ByVal Ano As Integer, ByVal Meses As List(Of Integer), ByVal FF As String, ByVal LTipoDesconto As List(Of Integer), ByVal LTiposDescIgnorar As List(Of Integer)) As Double
            ' Tuple items are read as Item2 funding source, Item3 discount type, Item4 date whose
            ' month is matched, Item5 value and Item6 year. A non-empty ignore list takes
            ' precedence and sums every type not in it; otherwise only types in LTipoDesconto are
            ' summed, so LTipoDesconto must then be non-null.
            Dim Result As Double = 0

            For Each Mes As Integer In Meses
                Dim NumMesNormal As Integer = Mes
                ' Month numbers above 12 are mapped through UtilService to a calendar month, and
                ' guides are matched on that month of their date.
                If NumMesNormal > 12 Then NumMesNormal = UtilService.GetNumMesNormalDoMesAdicional(NumMesNormal)
                Dim NMesAdicional As Integer = 0
                If Mes > 12 Then NMesAdicional = Mes

                For Each GDM As Tuple(Of Integer, String, Integer, Date, Double, Integer) In GuiasDoMes_V2.Where(Function(x) x.Item6 = Ano AndAlso x.Item4.Month = NumMesNormal AndAlso x.Item2 = FF)
                    If LTiposDescIgnorar IsNot Nothing AndAlso LTiposDescIgnorar.Count > 0 Then
                        If Not LTiposDescIgnorar.Contains(GDM.Item3) Then
                            Result += GDM.Item5
                        End If
                    Else
                        If LTipoDesconto.Contains(GDM.Item3) Then Result += GDM.Item5
                    End If
                Next

            Next

            Return Arredonda(Result, 2)
        End Function

        ''' <summary>
        ''' Each check on the rubric name is independent, so a name passing several checks adds its
        ''' amount to each matching dictionary. The funding source key is created with 0 whenever a
        ''' check passes, even when no balance line is found.
        ''' </summary>
        Private Sub CheckValoresEntidadesPatronais(ByVal NomeRubrica As String, ByVal L As List(Of DTOBalancete), ByVal FF As String, _
ByRef SS As Dictionary(Of String, Double), _
ByRef ADSE As Dictionary(Of String, Double), _
ByRef ADSEAA As Dictionary(Of String, Double), _
ByRef CGA As Dictionary(Of String, Double), _
ByRef OutrasPensoes As Dictionary(Of String, Double))

            Dim VencimentosHelper As New VencimentosService

            ' Only the first line matching both rubric name and funding source is used; B is
            ' Nothing when none exists, and then nothing is added.
            Dim B As DTOBalancete = L.FirstOrDefault(Function(x) x.Nome_Rubrica = NomeRubrica AndAlso x.FK_FonteFinanciamento = FF)

            'ABONO ENTIDADES PATRONAIS: SS SS/AA
            'ABONO ENTIDADES PATRONAIS: ADSE ADSE/AA ADSEAA
            'ABONO ENTIDADES PATRONAIS: Outras Pensões
            If VencimentosHelper.CheckAbono_EntPatronalSS(NomeRubrica) Then
                If Not SS.ContainsKey(FF) Then SS.Add(FF, 0)
                If B IsNot Nothing Then SS(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_EntPatronalSS_AA(NomeRubrica) Then
                If Not SS.ContainsKey(FF) Then SS.Add(FF, 0)
                If B IsNot Nothing Then SS(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_EntPatronalCGA(NomeRubrica) Then
                If Not CGA.ContainsKey(FF) Then CGA.Add(FF, 0)
                If B IsNot Nothing Then CGA(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_EntPatronalCGA_AA(NomeRubrica) Then
                If Not CGA.ContainsKey(FF) Then CGA.Add(FF, 0)
                If B IsNot Nothing Then CGA(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_EntPatronalADSE(NomeRubrica) Then
                If Not ADSE.ContainsKey(FF) Then ADSE.Add(FF, 0)
                If B IsNot Nothing Then ADSE(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_EntPatronalADSE_AA(NomeRubrica) Then
                If Not ADSE.ContainsKey(FF) Then ADSE.Add(FF, 0)
                If B IsNot Nothing Then ADSE(FF) += B.Requisitado_Mes

                ' This case is counted both in the ADSE total and separately in ADSEAA, whereas
                ' SS, CGA and other pensions keep a single total for both variants.
                If Not ADSEAA.ContainsKey(FF) Then ADSEAA.Add(FF, 0)
                If B IsNot Nothing Then ADSEAA(FF) += B.Requisitado_Mes

            End If
            If VencimentosHelper.CheckAbono_OutrasPensoes(NomeRubrica) Then
                If Not OutrasPensoes.ContainsKey(FF) Then OutrasPensoes.Add(FF, 0)
                If B IsNot Nothing Then OutrasPensoes(FF) += B.Requisitado_Mes
            End If
            If VencimentosHelper.CheckAbono_OutrasPensoes_AA(NomeRubrica) Then
                If Not OutrasPensoes.ContainsKey(FF) Then OutrasPensoes.Add(FF, 0)
                If B IsNot Nothing Then OutrasPensoes(FF) += B.Requisitado_Mes
            End If
        End Sub

        ''' <summary>
        ''' Requested this month is the sum of requisitions with a payment date. Spent is the
        ''' matching payroll rubric values plus guide balances, plus ValorDispendidoAAbater when no
        ''' payroll entry matched. Example: SaldoInicial 100 and requisitions 50 give 150; payroll
        ''' of 120 leaves 30.
        ''' </summary>
        Private Sub InsertLineBalanceteRubricaPessoal_V2(ByVal r As DTOBalancete, ByVal L As List(Of DTOBalancete), ByVal LGuiasRepSaldos As List(Of DTOGuiaDescSaldos), ByVal LFolhas As List(Of DTOFolhaVencimentosDescricao), ByVal LReq As List(Of DTORequisicaoFundosRubrica), ByVal Mes As Integer, ByVal FKFF As Integer, ByVal FF As String, ByVal SaldoAnoAnterior As Double, ByVal ReqAcum As Double, ByVal DispAcum As Double, ByVal SaldoInicial As Double, ByVal ValorDispendidoAAbater As Double)
            Dim NomeRubrica As String = r.Nome_Rubrica
            Dim FKRubrica As Integer = r.FK_Rubrica

            'HARD CODED: PAGAMENTOS ESPECIFICOS DE ASSISTENCIA
            If NomeRubrica = "01030800" Then
                ' Both name and key are replaced, so the payroll match by FKRubrica, the guide
                ' match by name and the inserted line all use the new pair.
                NomeRubrica = "010308 A000"
                FKRubrica = 94
            End If
            If NomeRubrica = "01030809" Then
                NomeRubrica = "010308 A009"
                FKRubrica = 95
            End If

            Dim Requisitado_Mes As Double = 0

            'pagamentos imediatos
            Dim LR As New List(Of DTORequisicaoFundosRubrica)
            ' Every requisition in LReq with a non-empty Data_Pagamento counts, with no rubric
            ' filter here. Matches are collected in LR and removed after the loop, because
            ' removing from a list while enumerating it throws.
            For Each RF As DTORequisicaoFundosRubrica In LReq.Where(Function(x) x.Data_Pagamento <> "")

                Dim V As DTORequisicaoFundosRubrica = RF
                Requisitado_Mes += V.Valor_Total
                LR.Add(V)

            Next
            ' Removing them from the caller's list means a later call given the same LReq does not
            ' count them again.
            For Each Z As DTORequisicaoFundosRubrica In LR
                LReq.Remove(Z)
            Next

            Dim SaldoINI_Requisitado As Double = Arredonda(SaldoInicial + Requisitado_Mes, 2)

            'requisicao de folha de vencimentos
            Dim folhas As Boolean = False
            Dim vencimentos_pagos As Double = 0
            Dim LInfoVencimentosDaRubrica As New List(Of DTOFolhaVencDescrRubricas)

            For Each Folha As DTOFolhaVencimentosDescricao In LFolhas
                ' Only material payroll entries with the possibly remapped rubric key count;
                ' folhas records whether any matched.
                For Each Z As DTOFolhaVencDescrRubricas In Folha.FolhaVencDescr_Rubricas.Where(Function(x) x.Rubrica_Material AndAlso x.FK_Rubrica = FKRubrica)
                    folhas = True
                    Dim V As DTOFolhaVencDescrRubricas = Z
                    vencimentos_pagos += V.Valor_Total
                    LInfoVencimentosDaRubrica.Add(V)
                Next
            Next
            For Each RF As DTOFolhaVencDescrRubricas In LInfoVencimentosDaRubrica
                ' Each matched entry is removed from every sheet; Remove just returns False on
                ' sheets that do not hold it.
                For Each FolhaQueRemovo As DTOFolhaVencimentosDescricao In LFolhas
                    FolhaQueRemovo.FolhaVencDescr_Rubricas.Remove(RF)
                Next
            Next

            ' Each matched guide's balance is added, and its PK_NGuiaDescriminiada is multiplied
            ' by -999 in the caller's objects. The repeated name test inside is always true here.
            For Each g As DTOGuiaDescSaldos In LGuiasRepSaldos.Where(Function(x) x.Rubrica = NomeRubrica).ToList()
                If g.Rubrica = NomeRubrica Then
                    vencimentos_pagos += g.Saldo
                    g.PK_NGuiaDescriminiada *= -999
                End If
            Next

            ' Deductible spending is used only when no payroll entry matched; guide balances are
            ' added in either case.
            If Not folhas Then vencimentos_pagos += ValorDispendidoAAbater

            Dim SaldoINI_Dispendido As Double = Arredonda(SaldoINI_Requisitado - vencimentos_pagos, 2)

            ' This exit comes after the removals and key changes above, so those changes to the
            ' shared lists persist even when no line is added.
            If NomeRubrica = "" Then Exit Sub

            ' The row is skipped only when these amounts are each zero and the previous-year and
            ' accumulated amounts are all zero.
            If SaldoInicial = 0 And Requisitado_Mes = 0 And SaldoINI_Requisitado = 0 And SaldoINI_Dispendido = 0 Then
                If SaldoAnoAnterior = 0 And ReqAcum = 0 And DispAcum = 0 Then
                    Exit Sub
                End If
            End If

            ' Any existing line with the same rubric name blocks insertion, whatever its funding
            ' source, so the first call for a rubric name wins.
            If L.Exists(Function(x) x.Nome_Rubrica = NomeRubrica) Then
                Exit Sub
            End If

            ' Requested and spent amounts are rounded here; the two balances were rounded when
            ' computed, and the remaining amounts are passed as received.
            L.Add(New DTOBalancete(0, FKRubrica, _
                              NomeRubrica, 1, _
                              r.FK_Atividade, r.Nome_Atividade, _
                              FKFF, _
                              FF, SaldoAnoAnterior, _
                              ReqAcum, DispAcum, _
                              SaldoInicial, Arredonda(Requisitado_Mes, 2), _
                              SaldoINI_Requisitado, _
                              Arredonda(vencimentos_pagos, 2), _
                              SaldoINI_Dispendido, _
                              False, _
                              False))
        End Sub

#End Region

#End Region

    End Class
End Namespace
