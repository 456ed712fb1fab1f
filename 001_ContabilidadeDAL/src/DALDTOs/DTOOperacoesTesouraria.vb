' Models treasury-operation lines that carry an account label, opening balance, receipts and
' payments, and derive their closing balance when built. Shared helpers sum a list of lines into a
' totals line, optionally leaving out two grouping labels whose finer rows are also listed. The
' nested TC class builds, per economic year, the dictionary of summary rows keyed by label, each
' with the account prefixes it covers and an optional type. GetDicDadosXML then keeps only the
' typed rows.
Imports ContabilidadeDAL.DAL
Namespace DALDTOs
Public Class DTOOperacoesTesouraria
    Public Property Conta As String
    Public Property Descricao As String
    Public Property SaldoInicial As Double
    Public Property Recebimentos As Double
    Public Property Pagamentos As Double
    ''' <summary>
    ''' Not a constructor argument: it is derived from the other three amounts and goes stale if
    ''' they change later, until CalculaSaldoFinal runs again.
    ''' </summary>
    Public Property SaldoFinal As Double
    Public Property ContaAtiva As Boolean

    Public Sub New(Conta As String, Descricao As String, SaldoInicial As Double, Recebimentos As Double, Pagamentos As Double, ContaAtiva As Boolean)
        Me.Conta = Conta
        Me.Descricao = Descricao
        Me.SaldoInicial = SaldoInicial
        Me.Recebimentos = Recebimentos
        Me.Pagamentos = Pagamentos
        Me.ContaAtiva = ContaAtiva
        ' Must come after the three amounts are assigned, or the closing balance would be computed
        ' from zeros.
        Me.CalculaSaldoFinal()
    End Sub

    ''' <summary>
    ''' Closing balance is opening plus receipts minus payments, passed to UtilService.Arredonda
    ''' with 2; for example, 100 + 50.25 - 30 gives 120.25.
    ''' </summary>
    Public Sub CalculaSaldoFinal()
        Me.SaldoFinal = UtilService.Arredonda(Me.SaldoInicial + Me.Recebimentos - Me.Pagamentos, 2)
    End Sub

    ''' <summary>
    ''' Overwrites the line's three amounts with the list sums, each passed to UtilService.Arredonda
    ''' with 2. It then derives the closing balance from those sums instead of adding up the lines'
    ''' own closing balances. Conta, Descricao and ContaAtiva are left unchanged, and an empty list
    ''' yields zeros.
    ''' </summary>
    Public Shared Sub SomaTotaisLinha(ByRef Linha As DTOOperacoesTesouraria, ListaDados As List(Of DTOOperacoesTesouraria))
        Linha.Pagamentos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.Pagamentos), 2)
        Linha.Recebimentos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.Recebimentos), 2)
        Linha.SaldoInicial = UtilService.Arredonda(ListaDados.Sum(Function(x) x.SaldoInicial), 2)
        Linha.CalculaSaldoFinal()
    End Sub

    ''' <summary>
    ''' Returns a fresh totals line with empty labels and ContaAtiva False; the list is only read,
    ''' despite being passed ByRef.
    ''' </summary>
    Public Shared Function GetLinhaTotaisLinhas(ByRef ListaDados As List(Of DTOOperacoesTesouraria)) As DTOOperacoesTesouraria
        Dim Linha As New DTOOperacoesTesouraria("", "", 0, 0, 0, False)
        SomaTotaisLinha(Linha, ListaDados)
        Return Linha
    End Function

    Public Shared Function GetLinhaTotaisLinhasMapa(ListaDados As List(Of DTOOperacoesTesouraria)) As DTOOperacoesTesouraria
        ' Drops, by exact string match, the two grouping labels that GetDicDadosTodos also splits
        ' into finer rows with longer prefixes, such as "0715" extended by an FF code. The finer
        ' rows stay in the sum.
        Dim ListaDados2 = ListaDados.FindAll(Function(x) {"07.1.5 / 07.2.5", "07.1.9 / 07.2.9"}.Contains(x.Conta) = False)

        Return GetLinhaTotaisLinhas(ListaDados2)
    End Function

    ''' <summary>
    ''' One summary row: its label, the account prefixes it covers and an optional type. Rows
    ''' without a type are left out by GetDicDadosXML.
    ''' </summary>
    Public Class TC
        Public Property Contas As String
        Public Property Descricao As String
        Public Property Tipo As TribunalContasModels.Ano2018.c1003535?

        ''' <summary>
        ''' The initial empty list is replaced by whatever the constructor receives.
        ''' </summary>
        Public Property IniciasContas As New List(Of String)

        Public Sub New(Contas As String, IniciasContas As List(Of String), Descricao As String, Tipo As TribunalContasModels.Ano2018.c1003535?)
            Me.IniciasContas = IniciasContas
            Me.Contas = Contas
            Me.Descricao = Descricao
            Me.Tipo = Tipo
        End Sub
        ''' <summary>
        ''' Esta função mapeia todas as contas de cada linha
        ''' </summary>
        Public Shared Function GetDicDadosTodos(AnoEconomico As Integer) As Dictionary(Of String, TC)
            ' Keys are the row labels, so each Add must be unique. Add throws if two looked-up FF
            ' codes share their first three characters or one of them equals the fixed "483".
            Dim dic As New Dictionary(Of String, TC)
            ' Left keeps the first three characters of the looked-up code, or the whole string if
            ' it is shorter. With a prefix "ABC" the row key is "07.1.5.ABC / 07.2.5.ABC" and its
            ' prefixes are "0715ABC" and "0725ABC".
            Dim Ff119 As String = Left(FFService.GetFF_119(AnoEconomico, ""), 3)

            Dim Ff121 As String = Left(FFService.GetFF_121(AnoEconomico, ""), 3)

            Dim Ff123 As String = Left(FFService.GetFF_123(AnoEconomico, ""), 3)

            Dim Ff129 As String = Left(FFService.GetFF_129(AnoEconomico, ""), 3)

            Dim Ff243 As String = Left(FFService.GetFF_243(AnoEconomico, ""), 3)

            Dim Ff282 As String = Left(FFService.GetFF_282(AnoEconomico, ""), 3)

            Dim Ff288 As String = Left(FFService.GetFF_288(AnoEconomico, ""), 3)

            ' Fixed value instead of looked up like the others, and used only from 2022 on.
            Dim Ff483 As String = "483"

            dic.Add("07.1.1 / 07.2.1", New TC("07.1.1 / 07.2.1", New List(Of String) From {"0711", "0721"}, "Recebimentos / pagamentos por Intermediação de fundos", TribunalContasModels.Ano2018.c1003535._10))
            dic.Add("07.1.2.1.1 / 07.2.2.1.1", New TC("07.1.2.1.1 / 07.2.2.1.1", New List(Of String), "Autarquias Locais", TribunalContasModels.Ano2018.c1003535._11))
            dic.Add("07.1.2.1.2 / 07.2.2.1.2", New TC("07.1.2.1.2 / 07.2.2.1.2", New List(Of String), "Entidade Contabilística Estado", TribunalContasModels.Ano2018.c1003535._12))
            dic.Add("07.1.2.1.3 / 07.2.2.1.3", New TC("07.1.2.1.3 / 07.2.2.1.3", New List(Of String), "Região Autónoma Açores", TribunalContasModels.Ano2018.c1003535._13))
            dic.Add("07.1.2.1.4 / 07.2.2.1.4", New TC("07.1.2.1.4 / 07.2.2.1.4", New List(Of String), "Região Autónoma Madeira", TribunalContasModels.Ano2018.c1003535._14))
            dic.Add("07.1.2.1.5 / 07.2.2.1.5", New TC("07.1.2.1.5 / 07.2.2.1.5", New List(Of String) From {"071215", "072215"}, "Outras entidades beneficiárias", TribunalContasModels.Ano2018.c1003535._15))
            dic.Add("07.1.2.2 / 07.2.2.2", New TC("07.1.2.2 / 07.2.2.2", New List(Of String), "Receita não Fiscal", TribunalContasModels.Ano2018.c1003535._16))
            dic.Add("07.1.3 / 07.2.3", New TC("07.1.3 / 07.2.3", New List(Of String) From {"0713", "0723"}, "Constituição e reforço/devolução de cauções e garantias", TribunalContasModels.Ano2018.c1003535._17))
            dic.Add("07.1.4 / 07.2.4", New TC("07.1.4 / 07.2.4", New List(Of String) From {"0714", "0724"}, "Cobrança/Entrega de recursos próprios europeus", TribunalContasModels.Ano2018.c1003535._18))
            dic.Add("07.1.5 / 07.2.5", New TC("07.1.5 / 07.2.5", New List(Of String) From {"0715", "0725"}, "Receção/receitas de receitas próprias – duplo cabimento", TribunalContasModels.Ano2018.c1003535._19))
            dic.Add("07.1.5." & Ff119 & " / 07.2.5." & Ff119, New TC("07.1.5." & Ff119 & " / 07.2.5." & Ff119, New List(Of String) From {"0715" & Ff119, "0725" & Ff119}, "Receitas próprias - FF " & Ff119, Nothing))
            dic.Add("07.1.5." & Ff121 & " / 07.2.5." & Ff121, New TC("07.1.5." & Ff121 & " / 07.2.5." & Ff121, New List(Of String) From {"0715" & Ff121, "0725" & Ff121}, "Receitas próprias - FF " & Ff121, Nothing))
            dic.Add("07.1.5." & Ff123 & " / 07.2.5." & Ff123, New TC("07.1.5." & Ff123 & " / 07.2.5." & Ff123, New List(Of String) From {"0715" & Ff123, "0725" & Ff123}, "Receitas próprias - FF " & Ff123, Nothing))
            dic.Add("07.1.5." & Ff129 & " / 07.2.5." & Ff129, New TC("07.1.5." & Ff129 & " / 07.2.5." & Ff129, New List(Of String) From {"0715" & Ff129, "0725" & Ff129}, "Receitas próprias - FF " & Ff129, Nothing))
            dic.Add("07.1.5." & Ff243 & " / 07.2.5." & Ff243, New TC("07.1.5." & Ff243 & " / 07.2.5." & Ff243, New List(Of String) From {"0715" & Ff243, "0725" & Ff243}, "Receitas próprias - FF " & Ff243, Nothing))
            dic.Add("07.1.5." & Ff282 & " / 07.2.5." & Ff282, New TC("07.1.5." & Ff282 & " / 07.2.5." & Ff282, New List(Of String) From {"0715" & Ff282, "0725" & Ff282}, "Receitas próprias - FF " & Ff282, Nothing))
            ' Year gating: before 2022 neither extra FF row is added, 2022 adds only the 483 row,
            ' and 2023 and later add the 462 row and then the 483 row.
            If AnoEconomico >= 2022 Then
                If AnoEconomico >= 2023 Then
                    Dim Ff462 As String = Left(FFService.GetFF_462(AnoEconomico, ""), 3)

                    dic.Add("07.1.5." & Ff462 & " / 07.2.5." & Ff462, New TC("07.1.5." & Ff462 & " / 07.2.5." & Ff462, New List(Of String) From {"0715" & Ff462, "0725" & Ff462}, "Receitas próprias - FF " & Ff462, Nothing))

                End If
                dic.Add("07.1.5." & Ff483 & " / 07.2.5." & Ff483, New TC("07.1.5." & Ff483 & " / 07.2.5." & Ff483, New List(Of String) From {"0715" & Ff483, "0725" & Ff483}, "Receitas próprias - FF " & Ff483, Nothing))

            End If

            dic.Add("07.1.5." & Ff288 & " / 07.2.5." & Ff288, New TC("07.1.5." & Ff288 & " / 07.2.5." & Ff288, New List(Of String) From {"0715" & Ff288, "0725" & Ff288}, "Receitas próprias - FF " & Ff288, Nothing))
            dic.Add("07.1.6 / 07.2.6", New TC("07.1.6 / 07.2.6", New List(Of String) From {"0716", "0726"}, "Retenções - Transição para o SNC-AP", TribunalContasModels.Ano2018.c1003535._20))
            dic.Add("07.1.9 / 07.2.9", New TC("07.1.9 / 07.2.9", New List(Of String) From {"0719", "0729"}, "Outras receitas/despesas de operações tesouraria", TribunalContasModels.Ano2018.c1003535._22))
            ' Finer rows under 07.1.9 / 07.2.9. Unlike the other keys they have no spaces around
            ' the slash, so any lookup by label must use this exact form.
            dic.Add("07.1.9.1/07.2.9.1", New TC("07.1.9.1/07.2.9.1", New List(Of String) From {"07191", "07291"}, "Operações extra orçamentais", Nothing))
            dic.Add("07.1.9.2/07.2.9.2", New TC("07.1.9.2/07.2.9.2", New List(Of String) From {"07192", "07292"}, "Operações tesouraria - vencimentos", Nothing))
            dic.Add("07.1.9.3/07.2.9.3", New TC("07.1.9.3/07.2.9.3", New List(Of String) From {"07193", "07293"}, "Outras operações de tesouraria", Nothing))
            ' Payment side only: the label has no 07.1 counterpart and the row has no prefixes.
            dic.Add("07.2.8", New TC("07.2.8", New List(Of String), "Conversão de operações de tesouraria em receita orçamental", TribunalContasModels.Ano2018.c1003535._21))
            Return dic
        End Function
        Public Shared Function GetDicDadosXML(AnoEconomico As Integer) As Dictionary(Of String, TC)
            ' Rebuilds the full dictionary for the year and keeps, under the same keys, only rows
            ' whose Tipo is set. The FF rows and the 07.1.9.x rows are dropped, while 07.1.5 /
            ' 07.2.5 and 07.1.9 / 07.2.9 remain.
            Dim dic = GetDicDadosTodos(AnoEconomico)
            Return dic.Where(Function(x) x.Value.Tipo IsNot Nothing).ToDictionary(Function(x) x.Key, Function(y) y.Value)
        End Function
    End Class
End Class
End Namespace
