' Builds the rows of three sections of a school's management account (receitas próprias,
' next-period balances and SASE) as lists of DTOContGerenciaRegisto. Each method either computes a
' fresh set of rows when PKContaGerencia is 0, or reads the rows already saved under that key
' through SubSonic queries. Fresh rows take their opening balances from a January balancete list
' or, when the period starts after 1 January, from the stored rows of the record that
' GetPKContaGerencia returns. For that case the receitas próprias and SASE methods call themselves
' with a non-zero key. The next-balance method combines a balancete list with folha de cofre
' totals.
Imports InovarDal
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports System.Linq
Imports Inovar.PortalBaseModels.PagedList
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels.Models

Namespace DAL
Partial Public Class ContaGerenciaService

    ''' <summary>
    ''' Returns three rows with fixed types "1" to "3" when computing, or one row per stored record
    ''' otherwise, so callers can match rows by Tipo_Registo.
    ''' </summary>
    Public Function GetContaGerenciaReceitasProprias(ByVal PKContaGerencia As Integer, ByVal IDEscola As Integer,
                                                     ByVal Ano As Integer, ByVal DataInicioGerencia As Date, ByVal DataFimGerencia As Date,
                                                     LBalanceteJaneiro As List(Of DTOBalancete)
                                                     ) As List(Of DTOContGerenciaRegisto)
        Dim newlist As New List(Of DTOContGerenciaRegisto)

        'Preencher com os valores a alterar (se os houver)
        If PKContaGerencia = 0 Then
            'Criar registo
            Dim FolhaCofreServ As New FolhaCofreService
            Dim SaldoAnterior1 As Double = 0
            Dim SaldoAnterior2 As Double = 0
            Dim SaldoAnterior3 As Double = 0
            Dim lmov As New List(Of DTOContGerenciaRegisto)
            ' A period that starts after 1 January continues from another record in the same year.
            ' A period starting on 1 January takes its opening balances from the January balancete
            ' instead.
            If DataInicioGerencia.Date > New Date(DataInicioGerencia.Year, 1, 1).Date Then
                'Buscar registo anterior
                Dim AnoEconomicoConfServ As New AnoEconomicoConfService
                Dim PKContaGerenciaGerenciaAnterior As Integer
                PKContaGerenciaGerenciaAnterior = Me.GetPKContaGerencia(IDEscola, AnoEconomicoConfServ.GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                If PKContaGerenciaGerenciaAnterior <> 0 Then
                    ' With a non-zero key the recursive call goes straight to the stored-rows
                    ' branch, so the zero and Nothing arguments are never read there.
                    lmov = Me.GetContaGerenciaReceitasProprias(PKContaGerenciaGerenciaAnterior, 0, 0, Nothing, Nothing, Nothing)
                End If
                ' If several stored rows share a type, the last one read sets that opening
                ' balance. A zero key from GetPKContaGerencia leaves all three at 0.
                For Each item In lmov
                    Select Case item.Tipo_Registo
                        Case "1"
                            SaldoAnterior1 = item.Valor_Saldo
                        Case "2"
                            SaldoAnterior2 = item.Valor_Saldo
                        Case "3"
                            SaldoAnterior3 = item.Valor_Saldo
                    End Select
                Next
            Else

                ' LBalanceteJaneiro must not be Nothing on this path, because Where is called on
                ' it directly. Only rows with Tipo_Rubrica 2 hold the column 5, 6 and 7 balances.
                For Each bd In LBalanceteJaneiro.Where(Function(x) x.Tipo_Rubrica = 2)

                    ' From 2017 on, matching rows are summed: two "COLUNA 5" rows with 100 and 50
                    ' give 150. For earlier years each match overwrites the previous one, so the
                    ' same rows give 50.
                    If Ano >= 2017 Then

                        ' The name is upper-cased before matching, so "Coluna 5" and "COLUNA 5"
                        ' both count. Names that match none of the three columns are ignored.
                        Select Case UCase(bd.Nome_Rubrica)
                            Case "COLUNA 5"
                                SaldoAnterior1 += bd.Saldo_AnoAnterior
                            Case "COLUNA 6"
                                SaldoAnterior2 += bd.Saldo_AnoAnterior
                            Case "COLUNA 7"
                                SaldoAnterior3 += bd.Saldo_AnoAnterior
                        End Select
                    Else
                        Select Case UCase(bd.Nome_Rubrica)
                            Case "COLUNA 5"
                                SaldoAnterior1 = bd.Saldo_AnoAnterior
                            Case "COLUNA 6"
                                SaldoAnterior2 = bd.Saldo_AnoAnterior
                            Case "COLUNA 7"
                                SaldoAnterior3 = bd.Saldo_AnoAnterior
                        End Select

                    End If

                Next

            End If

            Dim lFC As DTOFolhaCofre
            ' Folha de cofre columns 5, 6 and 7 feed row types 1, 2 and 3 in that order, each over
            ' the same period bounds.
            lFC = FolhaCofreServ.GetValoresColuna567ParaBalancete(IDEscola, 5, Ano, 0, 0, DataInicioGerencia, DataFimGerencia, True)
            ' Closing balance = opening + credit − debit, rounded to two decimals. For example,
            ' 100 + 30 − 20 gives 110. The opening value itself is passed unrounded.
            newlist.Add(New DTOContGerenciaRegisto(0, "1", "", "Fundo de Manutenção", SaldoAnterior1, UtilService.Arredonda(lFC.Escola_Credito, 2), UtilService.Arredonda(lFC.Escola_Debito, 2), UtilService.Arredonda(SaldoAnterior1 + lFC.Escola_Credito - lFC.Escola_Debito, 2), True, True))

            lFC = FolhaCofreServ.GetValoresColuna567ParaBalancete(IDEscola, 6, Ano, 0, 0, DataInicioGerencia, DataFimGerencia, True)
            newlist.Add(New DTOContGerenciaRegisto(0, "2", "", "Receitas Consignadas a Fins Específicos", SaldoAnterior2, UtilService.Arredonda(lFC.Escola_Credito, 2), UtilService.Arredonda(lFC.Escola_Debito, 2), UtilService.Arredonda(SaldoAnterior2 + lFC.Escola_Credito - lFC.Escola_Debito, 2), True, True))

            lFC = FolhaCofreServ.GetValoresColuna567ParaBalancete(IDEscola, 7, Ano, 0, 0, DataInicioGerencia, DataFimGerencia, True)
            newlist.Add(New DTOContGerenciaRegisto(0, "3", "", "A Entregar nos Cofres do Tesouro", SaldoAnterior3, UtilService.Arredonda(lFC.Escola_Credito, 2), UtilService.Arredonda(lFC.Escola_Debito, 2), UtilService.Arredonda(SaldoAnterior3 + lFC.Escola_Credito - lFC.Escola_Debito, 2), True, True))

        Else
            Dim ds As DataSet
            ' Loads every saved row whose FK_ContaGerencia equals the given key. A key with no
            ' saved rows yields an empty list.
            ds = DB.Select.From(M_ContaGerenciaReceitasProprias.Schema).Where(M_ContaGerenciaReceitasProprias.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim SaldoAnterior As Double = 0
                ' Only SaldoAnoAnterior is checked for DBNull and defaults to 0. The other columns
                ' go straight through CInt/CStr/CDbl, which throw InvalidCastException on DBNull.
                If Not dr.Item("SaldoAnoAnterior") Is DBNull.Value Then
                    SaldoAnterior = CDbl(dr.Item("SaldoAnoAnterior"))
                End If
                newlist.Add(New DTOContGerenciaRegisto(
                            CInt(dr.Item("PK_ContaGerenciaReceitasProprias")),
                            CStr(dr.Item("TipoRegisto")),
                            "",
                            CStr(dr.Item("DescricaoRegisto")),
                            SaldoAnterior,
                            CDbl(dr.Item("ValorDebito")),
                            CDbl(dr.Item("ValorCredito")),
                            CDbl(dr.Item("ValorSaldo")), True, True))
            Next
        End If

        Return newlist

    End Function

    ''' <summary>
    ''' Always returns eight rows, types "1" to "8", when computing. Otherwise it returns the stored
    ''' rows, with their opening balance forced to 0.
    ''' </summary>
    Public Function GetContaGerenciaSaldoSeguinte(ByVal PKContaGerencia As Integer, ByVal IDEscola As Integer,
        ByVal AnoEconomico As Integer, ByVal DiaFimGerencia As String, LdtoBal As List(Of DTOBalancete)) As List(Of DTOContGerenciaRegisto)

        Dim newlist As New List(Of DTOContGerenciaRegisto)

        'Preencher com os valores a alterar (se os houver)
        If PKContaGerencia = 0 Then
            'Criar registo
            Dim BalanceteServ As New BalanceteService
            Dim AnoEconomicoConfServ As New AnoEconomicoConfService
            Dim Montante1 As Double = 0
            Dim Montante2 As Double = 0
            Dim SaldoContaCaixa As Double = 0
            Dim SaldoFundoManutencao As Double = 0
            Dim SaldoConsignadas As Double = 0
            Dim SaldoEntregarTesouro As Double = 0
            Dim SaldoContaGerencia As Double = 0
            Dim SaldoContaDeposito As Double = 0


            ' Por indicação do Igefe a conta 2 (610 e 611) agora também é registada a partir de sub-contas FF S111)
            Dim ListaFFS111 As List(Of String) = FFService.GetAllFF_S111(AnoEconomico)

            ' Rows with a rubrica key are budget appropriations and are split by funding source.
            ' Rows without one are either the column 5/6/7 totals (Tipo_Rubrica 2) or the cash
            ' account.
            For Each item In LdtoBal
                If item.FK_Rubrica <> 0 Then
                    ' The match is exact on Nome_FonteFinanc against the list for the given year.
                    ' For example, a source in that list adds its Saldo_Transitar to Montante1,
                    ' and any other source adds to Montante2.
                    If ListaFFS111.Contains(item.Nome_FonteFinanc) Then
                        Montante1 += item.Saldo_Transitar
                    Else
                        Montante2 += item.Saldo_Transitar
                    End If
                Else
                    If item.Tipo_Rubrica = 2 Then
                        Select Case UCase(item.Nome_Rubrica)
                            Case "COLUNA 5"
                                ' Column 5, 6 and 7 rows add up. For the cash account,
                                ' only the last matching row in the list is kept.
                                SaldoFundoManutencao += item.Saldo_Transitar
                            Case "COLUNA 6"
                                SaldoConsignadas += item.Saldo_Transitar
                            Case "COLUNA 7"
                                SaldoEntregarTesouro += item.Saldo_Transitar
                        End Select
                    Else
                        SaldoContaCaixa = item.Saldo_Transitar
                    End If
                End If

            Next

            'Obter valores da folha de cofre e somar aos indicados
            'pela contabilidade upload (via BalanceteService)
            Dim FolhaCofreServ As New FolhaCofreService
            ' The folha de cofre up to the period end day supplies the school and cash totals that
            ' are added to what the balancete reports.
            Dim FC As List(Of DTOFolhaCofre) = FolhaCofreServ.GetFolhaCofre(IDEscola, AnoEconomico, DiaFimGerencia, 0, 0)

            Dim EscDev_Saldo_Anterior As Double = 0
            Dim EscCred_Saldo_Anterior As Double = 0
            Dim CaixaDev_Saldo_Anterior As Double = 0
            Dim CaixaCred_Saldo_Anterior As Double = 0
            For Each m As DTOFolhaCofre In FC
                ' Opening-balance lines add all four figures. Other lines add only the side named
                ' by their Coluna_Caixa code, and codes outside D3–D8/C3–C8 are skipped.
                If m.Linha_SaldoAnterior Then
                    EscDev_Saldo_Anterior += m.Escola_Debito
                    EscCred_Saldo_Anterior += m.Escola_Credito
                    CaixaDev_Saldo_Anterior += m.Caixa_Debito
                    CaixaCred_Saldo_Anterior += m.Caixa_Credito
                Else
                    Select Case m.Coluna_Caixa
                        ' Debit columns D3–D7 accumulate the school debit and credit columns C3–C7
                        ' the school credit. D8/C8 feed only the cash-account figures.
                        Case "D3", "D4", "D5", "D6", "D7"
                            EscDev_Saldo_Anterior += m.Escola_Debito
                        Case "C3", "C4", "C5", "C6", "C7"
                            EscCred_Saldo_Anterior += m.Escola_Credito

                        Case "D8"
                            CaixaDev_Saldo_Anterior += m.Caixa_Debito
                        Case "C8"
                            CaixaCred_Saldo_Anterior += m.Caixa_Credito

                    End Select
                End If

            Next

            ' The school balance is debit minus credit, while the cash balance is credit minus
            ' debit. For example, school 1000 − 200 = 800 and cash 500 − 100 = 400.
            Dim SaldoEscola As Double = EscDev_Saldo_Anterior - EscCred_Saldo_Anterior
            Dim SaldoContaCaixaCredito As Double = CaixaCred_Saldo_Anterior - CaixaDev_Saldo_Anterior

            ' The cofre value is what the school holds beyond the deposit. With the figures above
            ' it is 800 − 400 = 400, and the deposit row is the 400 cash balance.
            SaldoContaGerencia = UtilService.Arredonda(SaldoEscola - SaldoContaCaixaCredito, 2)

            SaldoContaDeposito = UtilService.Arredonda(SaldoContaCaixaCredito, 2)

            ' Each computed amount is rounded to two decimals and passed as the seventh
            ' constructor argument, with zeros in the other value positions and flags False, True.
            newlist.Add(New DTOContGerenciaRegisto(0, "1", "", "Dotações do Orçamento do Estado", 0, 0, UtilService.Arredonda(Montante1, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "2", "", "Dotações do Orçamento de Desp. c/ Comp. Receita", 0, 0, UtilService.Arredonda(Montante2, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "3", "", "Descontos em Vencimentos e Salários", 0, 0, UtilService.Arredonda(SaldoContaCaixa, 2), 0, False, True))

            newlist.Add(New DTOContGerenciaRegisto(0, "4", "", "Fundo de Manutenção", 0, 0, UtilService.Arredonda(SaldoFundoManutencao, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "5", "", "Importâncias Consignadas a Fins Específicos", 0, 0, UtilService.Arredonda(SaldoConsignadas, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "6", "", "Importâncias Cobradas a Entregar nos Cofres do Tesouro", 0, 0, UtilService.Arredonda(SaldoEntregarTesouro, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "7", "", "Valor Em Cofre", 0, 0, UtilService.Arredonda(SaldoContaGerencia, 2), 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "8", "", "Valor em Depósito", 0, 0, UtilService.Arredonda(SaldoContaDeposito, 2), 0, False, True))

        Else
            Dim ds As DataSet
            ds = DB.Select.From(M_ContaGerenciaSaldoSeguinte.Schema).Where(M_ContaGerenciaSaldoSeguinte.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Try supplies defaults for missing or null columns (0, "0", "" or 0.0), so unlike
                ' the other two readers this one does not throw on DBNull.
                newlist.Add(New DTOContGerenciaRegisto(
                            dr.Try("PK_ContaGerenciaSaldoSeguinte", 0),
                            dr.Try(Of String)("TipoRegisto", "0"),
                            "",
                            dr.Try(Of String)("DescricaoRegisto", ""),
                            0,
                            dr.Try(Of Double)("ValorDebito", 0),
                            dr.Try(Of Double)("ValorCredito", 0),
                            dr.Try(Of Double)("ValorSaldo", 0), False, True))
            Next
        End If

        Return newlist

    End Function

    ''' <summary>
    ''' Returns four rows (opening, receipts, expenses, closing) of types "1" to "4". Stored rows
    ''' are read when the key is non-zero.
    ''' </summary>
    Public Function GetContaGerenciaSASE(ByVal PKContaGerencia As Integer, ByVal IDEscola As Integer, ByVal DataInicioGerencia As Date, ByVal RecalcularSeNaoTemDados As Boolean) As List(Of DTOContGerenciaRegisto)

        Dim newlist As New List(Of DTOContGerenciaRegisto)

        'Preencher com os valores a alterar (se os houver)
        If PKContaGerencia = 0 Then
            'Quando não há Registo o Saldo de Abertura vem do registo anterior
            Dim SaldoAnterior1 As Double = 0
            Dim SaldoAnterior2 As Double = 0
            Dim SaldoAnterior3 As Double = 0
            Dim SaldoAnterior4 As Double = 0
            Dim lmov As New List(Of DTOContGerenciaRegisto)
            ' The period start decides the opening values as in GetContaGerenciaReceitasProprias.
            ' A period starting on 1 January leaves all four at 0, because no balancete is
            ' consulted here.
            If DataInicioGerencia.Date > New Date(DataInicioGerencia.Year, 1, 1).Date Then
                'Buscar registo anterior
                Dim AnoEconomicoConfServ As New AnoEconomicoConfService
                Dim PKContaGerenciaGerenciaAnterior As Integer
                PKContaGerenciaGerenciaAnterior = Me.GetPKContaGerencia(IDEscola, AnoEconomicoConfServ.GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                If PKContaGerenciaGerenciaAnterior <> 0 Then
                    ' The flag is passed on, so an earlier record with no saved rows still returns
                    ' the four zero rows when the flag is True. The carried balances are then all
                    ' 0.
                    lmov = Me.GetContaGerenciaSASE(PKContaGerenciaGerenciaAnterior, 0, Nothing, RecalcularSeNaoTemDados)
                End If
                ' Each earlier row's Valor_Saldo becomes the opening value of the row with the
                ' same type. A later duplicate overwrites an earlier one.
                For Each item In lmov
                    Select Case item.Tipo_Registo
                        Case "1"
                            SaldoAnterior1 = item.Valor_Saldo
                        Case "2"
                            SaldoAnterior2 = item.Valor_Saldo
                        Case "3"
                            SaldoAnterior3 = item.Valor_Saldo
                        Case "4"
                            SaldoAnterior4 = item.Valor_Saldo
                    End Select
                Next
            End If
            ' Types 1 and 2 are created editable and not for viewing only. Types 3 and 4 are the
            ' reverse, which matches how stored rows are flagged below.
            newlist.Add(New DTOContGerenciaRegisto(0, "1", "", "Saldo de Abertura", SaldoAnterior1, 0, 0, 0, True, False))
            newlist.Add(New DTOContGerenciaRegisto(0, "2", "", "Receitas do Ano", SaldoAnterior2, 0, 0, 0, True, False))
            newlist.Add(New DTOContGerenciaRegisto(0, "3", "", "Despesas do Ano", SaldoAnterior3, 0, 0, 0, False, True))
            newlist.Add(New DTOContGerenciaRegisto(0, "4", "", "Saldo de Encerramento", SaldoAnterior4, 0, 0, 0, False, True))
        Else
            Dim ds As DataSet
            ds = DB.Select.From(M_ContaGerenciaSASE.Schema).Where(M_ContaGerenciaSASE.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim Editar As Boolean = False
                Dim Visualizar As Boolean = False
                Dim SaldoAnterior As Double = 0
                If Not dr.Item("SaldoAnoAnterior") Is DBNull.Value Then
                    SaldoAnterior = CDbl(dr.Item("SaldoAnoAnterior"))
                End If
                ' TipoRegisto must be numeric text here because of CInt. Types 1 and 2 are
                ' editable, and any other value, including unexpected ones, is view-only.
                Select Case CInt(dr.Item("TipoRegisto"))
                    Case 1, 2
                        Editar = True
                    Case Else
                        Visualizar = True
                End Select
                newlist.Add(New DTOContGerenciaRegisto(
                            CInt(dr.Item("PK_ContaGerenciaSASE")),
                            CStr(dr.Item("TipoRegisto")),
                            "",
                            CStr(dr.Item("DescricaoRegisto")),
                            SaldoAnterior,
                            CDbl(dr.Item("ValorDebito")),
                            CDbl(dr.Item("ValorCredito")),
                            CDbl(dr.Item("ValorSaldo")), Editar, Visualizar))
            Next

            ' An empty stored result is replaced by the four blank rows only when the caller asks
            ' for it. Otherwise the empty list is returned unchanged.
            If newlist.Count = 0 And RecalcularSeNaoTemDados Then
                newlist.Add(New DTOContGerenciaRegisto(0, "1", "", "Saldo de Abertura", 0, 0, 0, 0, True, False))
                newlist.Add(New DTOContGerenciaRegisto(0, "2", "", "Receitas do Ano", 0, 0, 0, 0, True, False))
                newlist.Add(New DTOContGerenciaRegisto(0, "3", "", "Despesas do Ano", 0, 0, 0, 0, False, True))
                newlist.Add(New DTOContGerenciaRegisto(0, "4", "", "Saldo de Encerramento", 0, 0, 0, 0, False, True))
            End If
        End If

        ' The list is returned in the order rows were added, or in DataSet order for stored rows,
        ' with no sorting applied.
        Return newlist

    End Function

End Class
End Namespace
