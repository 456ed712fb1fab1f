' Builds payroll totals and per-employee allowance and discount lines for a funds-request export.
' GetP_Tot_Requisicao flattens every employee's detail records, keeps those with _Conta = 1, and
' sums net pay and discount amounts by type code into six total rows, adding entity-level values
' found for the month and FF. GetP_Tot_Abo_Desc_Func narrows one employee's records to a month and
' FF and emits allowance lines, an optional manual "122" line, then discount lines, optionally
' negated. The two methods share no state and read only their arguments.
Imports ContabilidadeDAL.Resources
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Strings
Imports IgefeLIB.SharedOperations.DALShared
Imports System.Data.SqlClient
Imports System.Transactions

Namespace DAL
Partial Public Class ExpRequisicaoFundos

    ''' <summary>
    ''' Returns either an empty list or exactly six rows in the fixed order LIQ, IRS, SS, CGA, ADSE,
    ''' OTR. Mes and FF only select the entity values. The detail records summed below are taken
    ''' from every employee without filtering by month or FF.
    ''' </summary>
    Public Function GetP_Tot_Requisicao(
                                      Mes As Integer,
                                      FF As Integer,
                                      LdtoDadosExpReqFPesssoal As dtoVencExpReqFundosPessoal,
                                      OutrasPensoesEntraNosDescontos As Boolean
                                        ) As List(Of EXP_POCE.JS_ReqFundos.PTot)


        Dim LValor As New List(Of EXP_POCE.JS_ReqFundos.PTot)

        ' Zero defaults mean a missing entity, or a false OutrasPensoesEntraNosDescontos, adds
        ' nothing to the totals.
        Dim OutrasPensoes, OutrasPensoesRegistoManual As Decimal

        OutrasPensoes = 0
        OutrasPensoesRegistoManual = 0

        Dim EntSS, EntCGA, EntADSE As Decimal

        EntSS = 0
        EntCGA = 0
        EntADSE = 0

        ' If several entities match the month and FF, only the first is used. If none match, the
        ' result is Nothing and the zero defaults stay.
        Dim dtoEntidade = (From ent In LdtoDadosExpReqFPesssoal._Entidade
                      Where ent._MesEntidade = Mes AndAlso ent._FFEntidade = FF Select ent).FirstOrDefault()

        If dtoEntidade IsNot Nothing Then
            If dtoEntidade._ValoresEntidade_e_OutrasPensoes IsNot Nothing Then

                EntSS = dtoEntidade._ValoresEntidade_e_OutrasPensoes._EntSS
                EntCGA = dtoEntidade._ValoresEntidade_e_OutrasPensoes._EntCGA
                EntADSE = dtoEntidade._ValoresEntidade_e_OutrasPensoes._EntADSE

                If OutrasPensoesEntraNosDescontos Then
                    OutrasPensoes = dtoEntidade._ValoresEntidade_e_OutrasPensoes._OutrasPensoes

                    OutrasPensoesRegistoManual = dtoEntidade._ValoresEntidade_e_OutrasPensoes._OutrasPensoesRegistoManual

                End If
            End If
        End If

        'Recebimentos
        Dim LRec = LdtoDadosExpReqFPesssoal._Funcionarios.SelectMany(Function(x) x._Detalhe).ToList()

        ' With no detail records, the caller gets no rows at all rather than six zero rows, so
        ' entity values are dropped in this case.
        If LRec Is Nothing OrElse LRec.Count = 0 Then
            Return LValor
        End If

        ' Only records with _Conta = 1 feed every total below, including LIQ. Records with any
        ' other _Conta value are ignored entirely.
        Dim LRecBanco As List(Of dtoVencFuncFF) = LRec.Where(Function(x) x._Conta = 1).ToList()

        Dim TotalRet As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            TotalRet = LRecBanco.Sum(Function(x) x._TotalReceber)
        End If

        'Linhas de tipo de totais
        Dim TpTot As New EXP_POCE.JS_ReqFundos.PTot

        TpTot.tipo_tot = "LIQ"
        ' LIQ is the sum of _TotalReceber over the _Conta = 1 records. Each amount is rounded to
        ' two decimals by UtilService.Arredonda.
        TpTot.mnt_tot = UtilService.Arredonda(TotalRet, 2)

        LValor.Add(TpTot)

        'Descontos
        Dim TotalIRS As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            ' The IRS row takes discount type 5 only, with no entity value added.
            Dim LDescFuncIRS As List(Of dtoVencFuncDesc) = LRecBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) x._TipoDesc = 5).ToList()

            If LDescFuncIRS IsNot Nothing AndAlso LDescFuncIRS.Count > 0 Then
                TotalIRS = LDescFuncIRS.Sum(Function(x) x._ValorDesconto)
            End If
        End If

        'Linhas de tipo de totais
        Dim TpTotIRS As New EXP_POCE.JS_ReqFundos.PTot

        TpTotIRS.tipo_tot = "IRS"
        TpTotIRS.mnt_tot = UtilService.Arredonda(TotalIRS, 2)

        LValor.Add(TpTotIRS)

        'Linhas de tipo de totais Segurança Social - Soma da soma dos descontos de segurança social com o valor registado na entidade
        Dim TotalSS As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            Dim LDescFuncSS As List(Of dtoVencFuncDesc) = LRecBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) x._TipoDesc = 12).ToList()

            If LDescFuncSS IsNot Nothing AndAlso LDescFuncSS.Count > 0 Then
                TotalSS = LDescFuncSS.Sum(Function(x) x._ValorDesconto)
            End If
        End If

        Dim TpTotSS As New EXP_POCE.JS_ReqFundos.PTot

        TpTotSS.tipo_tot = "SS"
        ' Worked example: discounts of type 12 summing to 100.004 plus an EntSS of 50 give
        ' 150.004, which is stored as 150.00.
        TpTotSS.mnt_tot = UtilService.Arredonda(TotalSS + EntSS, 2)

        LValor.Add(TpTotSS)

        'Linhas de tipo de totais CGA - Soma da soma dos descontos de CGA com o valor registado na entidade
        Dim TotalCGA As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            Dim LDescFuncCGA As List(Of dtoVencFuncDesc) = LRecBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) x._TipoDesc = 4).ToList()

            If LDescFuncCGA IsNot Nothing AndAlso LDescFuncCGA.Count > 0 Then
                TotalCGA = LDescFuncCGA.Sum(Function(x) x._ValorDesconto)
            End If
        End If

        Dim TpTotCGA As New EXP_POCE.JS_ReqFundos.PTot

        TpTotCGA.tipo_tot = "CGA"
        TpTotCGA.mnt_tot = UtilService.Arredonda(TotalCGA + EntCGA, 2)

        LValor.Add(TpTotCGA)

        'Linhas de tipo de totais ADSE - Soma da soma dos descontos de ADSE com o valor registado na entidade
        Dim TotalADSE As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            ' The ADSE row merges discount codes 3 and 33 into one total.
            Dim LDescFuncADSE As List(Of dtoVencFuncDesc) = LRecBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) x._TipoDesc.IsIn(3, 33)).ToList()

            If LDescFuncADSE IsNot Nothing AndAlso LDescFuncADSE.Count > 0 Then
                TotalADSE = LDescFuncADSE.Sum(Function(x) x._ValorDesconto)
            End If
        End If

        Dim TpTotADSE As New EXP_POCE.JS_ReqFundos.PTot

        TpTotADSE.tipo_tot = "ADSE"
        TpTotADSE.mnt_tot = UtilService.Arredonda(TotalADSE + EntADSE, 2)

        LValor.Add(TpTotADSE)

        'Linhas de Outros descontos outras pensões
        Dim TotalOutrosDesc As Decimal = 0

        If LRecBanco IsNot Nothing AndAlso LRecBanco.Count > 0 Then
            ' This is the catch-all for codes outside 3, 4, 5, 12 and 33, including type 0. As a
            ' result, each discount on a _Conta = 1 record is counted in exactly one row.
            Dim LDescFuncOutros As List(Of dtoVencFuncDesc) = LRecBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) Not x._TipoDesc.IsIn(3, 4, 5, 12, 33)).ToList()

            If LDescFuncOutros IsNot Nothing AndAlso LDescFuncOutros.Count > 0 Then
                TotalOutrosDesc = LDescFuncOutros.Sum(Function(x) x._ValorDesconto)
            End If
        End If

        Dim TpTotOutrosDesc As New EXP_POCE.JS_ReqFundos.PTot

        TpTotOutrosDesc.tipo_tot = "OTR"
        ' Both pension values are zero unless OutrasPensoesEntraNosDescontos was true and an
        ' entity matched.
        TpTotOutrosDesc.mnt_tot = UtilService.Arredonda(TotalOutrosDesc + OutrasPensoes + OutrasPensoesRegistoManual, 2)
        LValor.Add(TpTotOutrosDesc)

        Return LValor

    End Function

    ''' <summary>
    ''' The result list is built in a fixed order: allowances, then the manual "122" line if it
    ''' applies, then discounts. An empty list is returned when the employee has no usable records
    ''' and ValorOutrasPensoesManual is zero.
    ''' </summary>
    Private Function GetP_Tot_Abo_Desc_Func(
                                           FKPessoal As Integer,
                                           Mes As Integer,
                                           FF As Integer,
                                           LdtoDadosVencFunc As List(Of dtoVencFuncAbDesc),
                                           ColocaSinaisNosAbonosDescontos As Boolean,
                                           ValorOutrasPensoesManual As Double
                                           ) As List(Of EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc)

        Dim LValor As New List(Of EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc)

        ' Exists keeps an employee record if at least one detail matches the month and FF. The
        ' details are therefore filtered again on the same condition below.
        Dim LdtoDadosVencFuncMesFF = LdtoDadosVencFunc.Where(Function(x) x._FKPessoal = FKPessoal AndAlso x._Detalhe.Exists(Function(d) d._Mes = Mes AndAlso d._FF = FF)).ToList()

        If LdtoDadosVencFuncMesFF Is Nothing OrElse LdtoDadosVencFuncMesFF.Count = 0 Then

            'Quando não existem abonos sai - Vai à organica buscar a 1ª linha só para obter a suborganica (se o valor das outras pensões for diferente de zero)   

            If ValorOutrasPensoesManual <> 0 Then
                Dim LinhaCab As String = "122"

                LValor.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc(LinhaCab, ValorOutrasPensoesManual))

            End If

            Return LValor

        End If

        Dim LDetalhe As List(Of dtoVencFuncFF) = LdtoDadosVencFuncMesFF.SelectMany(Function(x) x._Detalhe).Where(Function(d) d._Mes = Mes AndAlso d._FF = FF).ToList()

        If LDetalhe Is Nothing OrElse LDetalhe.Count = 0 Then
            Return LValor
        End If

        ' As in the totals method, only details with _Conta = 1 contribute lines.
        Dim LDetalheBanco As List(Of dtoVencFuncFF) = LDetalhe.Where(Function(x) x._Conta = 1).ToList()

        If LDetalheBanco Is Nothing OrElse LDetalheBanco.Count = 0 Then
            Return LValor
        End If

        'Abonos
        For Each dtoRub As dtoVencFuncAb In LDetalheBanco.SelectMany(Function(x) x._Abonos).Where(Function(x) x._TipoAbono > 0 OrElse x._ValorAbono <> 0)

            ' An allowance is emitted when its type is positive or its value is nonzero, so a
            ' type-0 allowance with a value still appears. Allowance values are never
            ' sign-flipped.
            LValor.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc(dtoRub._TipoAbonoIGEFE, dtoRub._ValorAbono))

        Next

        'Linhas de cabimento não existentes nos desconatos do funcionário nem nos abonos - Vai à lista do IGEFE buscar todas as cabimentações
        If ValorOutrasPensoesManual <> 0 Then

            ' The duplicate check compares each line's tp_abo_desc against
            ' this code. It only sees allowance lines, because discounts are added afterwards.
            Dim LinhaCab As String = "122"

            'Só coloca o outras pensões registo manual se ainda não existir registo com o mesmo código
            If Not LValor.Exists(Function(x) x.tp_abo_desc = LinhaCab) Then
                ' The value is passed through unsigned, like the allowances, even when
                ' ColocaSinaisNosAbonosDescontos is true.
                LValor.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc(LinhaCab, ValorOutrasPensoesManual))
            End If

        End If

        'Descontos excepto outras pensões
        For Each DescFunc In LDetalheBanco.SelectMany(Function(x) x._Descontos).Where(Function(x) x._TipoDesc <> 0)

            ' Discounts with type 0 are skipped here, whereas the totals method counts them under
            ' OTR.
            Dim ValorDsc As Decimal = DescFunc._ValorDesconto

            If ColocaSinaisNosAbonosDescontos Then
                ' Example: a discount of 30.50 is written as -30.50 when signs are requested,
                ' while allowances stay positive.
                ValorDsc = -1 * ValorDsc
            End If

            LValor.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.LinAboDesc(DescFunc._TipoDescIGEFE, ValorDsc))

        Next
        ' A discount whose _TipoDescIGEFE equals "122" is added alongside the manual line rather
        ' than checked against it.
        Return LValor
    End Function

End Class
End Namespace
