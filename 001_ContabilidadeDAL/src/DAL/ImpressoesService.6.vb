' Builds the two report tables for the financial maps, each as an untyped DataTable of rows and
' columns ready for printing. ImprimirMapaC016 lays out a two-sided debit/credit statement of the
' management account, one section after another. When the old map layout is requested, it first
' reads the paid balance-return guides and uses them to lower credits and add extra lines.
' ImprimirMapaC023 lists the expense budget lines for one budget, grouped by block, with amounts
' budgeted, committed, percentage used and still to spend. The methods share no state and need no
' call order.
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports System.Xml.Serialization
Imports System.Web
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Partial Public Class ImpressoesService

#Region "Mapas Financeiros"

        ''' <summary>
        ''' Builds the account map for one school and economic year. Each section starts with a
        ''' header row whose Tipo is "DT", except the next-period balance header, which has an empty
        ''' Tipo. Each section's last registo always gets a row that carries the section totals in
        ''' DTotal and CTotal. Earlier registos are skipped when both values are zero, though
        ''' Num_Linha still moves on, so IDs can have gaps. ImprimeMapaAntigo turns on the guide
        ''' adjustments. ImprimeSeparacaoGuiasRepSaldos changes rubric matching from exact to
        ''' prefix, and splits the returned-balance line in two.
        ''' </summary>
        Public Function ImprimirMapaC016(IDEscola As Integer, PKGerencia As Integer, AnoEconomico As Integer, ImprimeMapaAntigo As Boolean, ImprimeSeparacaoGuiasRepSaldos As Boolean, UsaSase As Boolean) As DataTable
            Dim ContaGerenciaService As New ContabilidadeDAL.DAL.ContaGerenciaService
            Dim DS As New AnoEconomicoConfService
            Dim A_AnoEconomico As Integer = AnoEconomico
            Dim DT As New DataTable
            Dim Descricao As String
            Dim ContaGerencia As DTOContaGerencia
            Dim Num_Linha As Integer = 0
            Dim ListaGuiaDescSaldos As New List(Of DTOGuiaDescSaldos)
            Dim Total_Reposto As Double
            Dim Total_Credito As Double
            Dim N_registos As Integer
            Dim Total_Despesas As Double

            ' The debit side uses Tipo/Ordem/CodigoD/Debito/DParcial/DTotal, and the credit side
            ' the matching C columns. Saldo is per row. Ordem is a string column but is filled
            ' with integers, which the DataTable converts.
            DT.Columns.Add("ID", GetType(Integer))
            DT.Columns.Add("Tipo", GetType(String))
            DT.Columns.Add("Ordem", GetType(String))
            DT.Columns.Add("CodigoD", GetType(String))
            DT.Columns.Add("Debito", GetType(String))
            DT.Columns.Add("DParcial", GetType(Double))
            DT.Columns.Add("DTotal", GetType(Double))
            DT.Columns.Add("TipoC", GetType(String))
            DT.Columns.Add("OrdemC", GetType(Integer))
            DT.Columns.Add("CodigoC", GetType(String))
            DT.Columns.Add("Credito", GetType(String))
            DT.Columns.Add("CParcial", GetType(Double))
            DT.Columns.Add("CTotal", GetType(Double))
            DT.Columns.Add("Saldo", GetType(Double))
            DT.AcceptChanges()

            ' The economic year is turned into its key before loading the account. The returned
            ' object is changed later, because the guide loop lowers the Valor_Credito values of
            ' its OrcamEstado registos.
            ContaGerencia = ContaGerenciaService.GetContaGerencia(IDEscola, DS.GetPKAnoEconomico(IDEscola, A_AnoEconomico), PKGerencia, False, UsaSase)

            'Saldo da gerência anterior

            If ImprimeMapaAntigo Then
                Dim GuiasService As GuiasService = New GuiasService
                Dim dsGuia As DataSet

                ' Groups by guide key and funding-source number, so each paid guide (Pagamento not
                ' null) for the school and year appears once, joined to its funding source.
                Dim Tabelas As SubSonic.SqlQuery = DB.Select(New Aggregate(G_GuiaRepSaldos.PK_GuiaRepSaldosColumn, "PK", AggregateFunction.GroupBy), New Aggregate(D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy))
                dsGuia = Tabelas.From(G_GuiaRepSaldos.Schema).
                                    InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn).
                                    Where(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IDEscola).
                                    And(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(A_AnoEconomico).
                                    And(G_GuiaRepSaldos.Columns.Pagamento).IsNotNull().
                                    ExecuteDataSet

                ' Collects the detail lines of every paid guide into one list, which the later
                ' sections reuse for their adjustments and totals.
                For Each _row As DataRow In dsGuia.Tables(0).Rows
                    ListaGuiaDescSaldos.AddRange(GuiasService.GetListaGuiaDescSaldos(CInt(_row("PK")), IDEscola, A_AnoEconomico, 0, UsaSase))
                Next

                For Each RegistoGerencia In ContaGerencia.OrcamEstado_Registos
                    'Também é necessário reduzir o saldo empatado na conta corrente 91.04.01
                    Dim Codigo_Registo As String = RegistoGerencia.Codigo_Registo
                    For Each guia As DTOGuiaDescSaldos In ListaGuiaDescSaldos.Where(Function(x) x.Rubrica.StartsWith(Codigo_Registo))
                        RegistoGerencia.Valor_Credito -= guia.Saldo
                    Next
                Next
            End If

            ' The header row gets ID 0. Num_Linha is raised before every later row.
            DT.Rows.Add(Num_Linha, "DT", 1, "", "SALDO DA GERÊNCIA ANTERIOR", 0, 0, "", 0, "", "", 0, 0, 0)
            N_registos = 1
            If (Not ContaGerencia.SaldoAnterior_Registos Is Nothing) Then
                ' The printed total starts from the account's debit total. Registos of type 7 or 8
                ' are then taken out of it.
                Total_Reposto = ContaGerencia.Saldo_AnteriorDebito
                For Each Registo In ContaGerencia.SaldoAnterior_Registos
                    Num_Linha = Num_Linha + 1

                    Descricao = Registo.Descricao_Registo
                    Dim Valor_Debtio As Double = Registo.Valor_Debito
                    ' For types 7 and 8 the amount is shown only as text in the description, for
                    ' example "Guia (150)". Its column value is set to zero and the amount is
                    ' taken from the total, so it is not counted twice.
                    If Registo.Tipo_Registo = "7" OrElse Registo.Tipo_Registo = "8" Then
                        If Registo.Valor_Debito <> 0 Then Descricao &= " (" & Registo.Valor_Debito & ")"
                        Valor_Debtio = 0
                        Total_Reposto -= Registo.Valor_Debito
                    End If

                    ' The last registo carries the rounded running total, even when its own value
                    ' is zero.
                    If N_registos = ContaGerencia.SaldoAnterior_Registos.Count Then
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Descricao, Valor_Debtio, UtilService.Arredonda(Total_Reposto, 2), "", 0, "", "", 0, 0, 0)
                    Else
                        ' A type 7 registo is printed even with a zero value. A zero type 8 or
                        ' other registo is dropped.
                        If (Valor_Debtio <> 0 OrElse Registo.Tipo_Registo = "7") Then DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Descricao, Valor_Debtio, 0, "", 0, "", "", 0, 0, 0)
                    End If

                    N_registos = N_registos + 1
                Next
            End If

            '////////////////////////////////////////////// ORÇAMENTO DO ESTADO
            Num_Linha = Num_Linha + 1
            DT.Rows.Add(Num_Linha, "DT", 2, "", "ORÇAMENTO DO ESTADO", 0, 0, "CT", 0, "", "ORÇAMENTO DO ESTADO", 0, 0, 0)
            N_registos = 1

            For Each Registo In ContaGerencia.OrcamEstado_Registos
                Num_Linha = Num_Linha + 1

                If N_registos = ContaGerencia.OrcamEstado_Registos.Count Then
                    ' The credit description reuses the debit one, with "Receitas" swapped for
                    ' "Despesas". The totals come straight from the account, not from the credits
                    ' lowered earlier.
                    DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, Registo.Codigo_Registo, Registo.Descricao_Registo, Registo.Valor_Debito, ContaGerencia.OrcamEstado_Debito, "", Registo.Valor_Credito, Registo.Codigo_Registo, Replace(Registo.Descricao_Registo, "Receitas", "Despesas"), Registo.Valor_Credito, ContaGerencia.OrcamEstado_Credito, Registo.Valor_Saldo)
                Else
                    If Registo.Valor_Debito <> 0 Or Registo.Valor_Credito <> 0 Then _
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, Registo.Codigo_Registo, Registo.Descricao_Registo, Registo.Valor_Debito, 0, "", 0, Registo.Codigo_Registo, Replace(Registo.Descricao_Registo, "Receitas", "Despesas"), Registo.Valor_Credito, 0, Registo.Valor_Saldo)
                End If

                N_registos = N_registos + 1
            Next

            'Mais uma verificação

            Dim ValoresGuias_Mapa As New Dictionary(Of String, Double)
            Dim ValoresGuias_OC As New Dictionary(Of String, Double)
            ' Both dictionaries are keyed by funding-source number, and every source seen gets a
            ' zero entry in each. Mapa adds up current-expense guide balances (06.02.03), and OC
            ' adds up capital ones (11.02.00).
            If ImprimeMapaAntigo Then
                For Each guia In ListaGuiaDescSaldos
                    If Not ValoresGuias_Mapa.ContainsKey(guia.Num_FF) Then ValoresGuias_Mapa.Add(guia.Num_FF, 0)
                    If Not ValoresGuias_OC.ContainsKey(guia.Num_FF) Then ValoresGuias_OC.Add(guia.Num_FF, 0)
                    If ImprimeSeparacaoGuiasRepSaldos Then
                        If guia.Rubrica.StartsWith("06.02.03") Then ValoresGuias_Mapa(guia.Num_FF) += guia.Saldo
                        If guia.Rubrica.StartsWith("11.02.00") Then ValoresGuias_OC(guia.Num_FF) += guia.Saldo
                    Else
                        If guia.Rubrica = "06.02.03" Then ValoresGuias_Mapa(guia.Num_FF) += guia.Saldo
                        If guia.Rubrica = "11.02.00" Then ValoresGuias_OC(guia.Num_FF) += guia.Saldo
                    End If
                Next
            End If

            '/////////////////////////////////////////////////////////////////ORÇAMENTO DE DESPESA

            Num_Linha = Num_Linha + 1
            DT.Rows.Add(Num_Linha, "DT", 3, "", "ORÇAMENTO DESP. C/ COMP. RECEITA", 0, 0, "CT", 0, "", "ORÇAMENTO DESP. C/ COMP. RECEITA", 0, 0, 0)
            N_registos = 1

            'Mais um ajuste nas guias 7 e 8
            Total_Credito = ContaGerencia.OrcamDespesas_Credito
            ' In the old layout the credit total is rebuilt below from the adjusted credits,
            ' instead of taken from the account.
            If ImprimeMapaAntigo Then Total_Credito = 0

            For Each Registo In ContaGerencia.OrcamDespesas_Registos
                Num_Linha = Num_Linha + 1

                Dim Valor_Credito As Double = Registo.Valor_Credito

                ' Picks the rubric used to match guides. It defaults to 06.02.03, uses 11.02.00
                ' when the description mentions "Capital", and uses the registo's own code
                ' whenever that code is not blank.
                Dim RubricaGuia As String = "06.02.03"
                Dim SaldoFF123 As Double = Registo.Valor_Saldo
                If Registo.Descricao_Registo.Contains("Capital") Then RubricaGuia = "11.02.00"
                If Trim(Registo.Codigo_Registo) <> "" Then RubricaGuia = Registo.Codigo_Registo
                If ImprimeMapaAntigo Then
                    If ImprimeSeparacaoGuiasRepSaldos Then
                        ' Tipo_Registo holds the funding-source number here, so it is looked up in
                        ' the guide sums. In separation mode a "06.02.00" rubric also draws on the
                        ' current-expense sum. For example, a credit of 800 with guide balances of
                        ' 150 becomes 650.
                        If RubricaGuia.StartsWith("06.02.00") OrElse RubricaGuia.StartsWith("06.02.03") Then If ValoresGuias_Mapa.ContainsKey(Registo.Tipo_Registo) Then Valor_Credito = Valor_Credito - ValoresGuias_Mapa(Registo.Tipo_Registo)
                        If RubricaGuia.StartsWith("11.02.00") Then If ValoresGuias_OC.ContainsKey(Registo.Tipo_Registo) Then Valor_Credito = Valor_Credito - ValoresGuias_OC(Registo.Tipo_Registo)
                    Else
                        If RubricaGuia = "06.02.03" Then If ValoresGuias_Mapa.ContainsKey(Registo.Tipo_Registo) Then Valor_Credito = Valor_Credito - ValoresGuias_Mapa(Registo.Tipo_Registo)
                        If RubricaGuia = "11.02.00" Then If ValoresGuias_OC.ContainsKey(Registo.Tipo_Registo) Then Valor_Credito = Valor_Credito - ValoresGuias_OC(Registo.Tipo_Registo)
                    End If
                End If
                ' Adds the adjusted credit whether or not the row below is printed, so the total
                ' counts skipped registos too.
                If ImprimeMapaAntigo Then Total_Credito += Valor_Credito

                ' For funding source 123 on rubric 06.02.03, the balance is recomputed from the
                ' adjusted credit. For example, debit 1000 with an adjusted credit of 650 gives
                ' 350. Other registos keep the stored balance.
                If ImprimeMapaAntigo AndAlso RubricaGuia = "06.02.03" AndAlso Registo.Tipo_Registo = FFService.GetFF_123(A_AnoEconomico, "") Then '123
                    SaldoFF123 = Math.Round(Registo.Valor_Debito - Valor_Credito, 2)
                End If

                If N_registos = ContaGerencia.OrcamDespesas_Registos.Count Then
                    DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, RubricaGuia, Registo.Descricao_Registo, Registo.Valor_Debito, ContaGerencia.OrcamDespesas_Debito, "", 0, RubricaGuia, Replace(Registo.Descricao_Registo, "Receitas", "Despesas"), Math.Round(Valor_Credito, 2), Total_Credito, SaldoFF123)
                Else
                    ' The decision to print uses the unadjusted debit and credit. A registo whose
                    ' credit was lowered to zero by guides is still printed.
                    If Registo.Valor_Debito <> 0 Or Registo.Valor_Credito <> 0 Then DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, RubricaGuia, Registo.Descricao_Registo, Registo.Valor_Debito, 0, "", 0, RubricaGuia, Replace(Registo.Descricao_Registo, "Receitas", "Despesas"), Math.Round(Valor_Credito, 2), 0, SaldoFF123)
                End If

                N_registos = N_registos + 1
            Next

            '/////////////////////////////////////////////////IMPORTÂNCIAS ESTADO

            Num_Linha = Num_Linha + 1
            DT.Rows.Add(Num_Linha, "DT", 4, "", "IMPORTÂNCIAS RECEBIDAS ESTADO/OUTRAS ENTIDADES", 0, 0, "CT", 0, "", "IMPORTÂNCIAS ENTREGUES ESTADO/OUTRAS ENTIDADES", 0, 0, 0)
            N_registos = 1

            Dim aux_saldo As Double = 0
            For Each Registo In ContaGerencia.ImportanciasEstado_Registos
                ' Before the first registo, the old layout adds the returned-balance lines under
                ' the section header's ID. Each is a 13-value row that puts the guide sum in
                ' CTotal and leaves Saldo unset.
                If N_registos = 1 And ImprimeMapaAntigo Then
                    If ImprimeSeparacaoGuiasRepSaldos Then
                        Dim total As Double = Aggregate guia In ListaGuiaDescSaldos Where guia.Rubrica.StartsWith("06.02.03") Into Sum(guia.Saldo)
                        Dim total2 As Double = Aggregate guia In ListaGuiaDescSaldos Where guia.Rubrica.StartsWith("11.02.00") Into Sum(guia.Saldo)
                        ' The current-expense guide sums and capital guide sums are shown on two
                        ' separate lines.
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", "", 0, 0, "", 0, "", "Dotações do Orçamento de Estado", 0, Math.Round(total, 2))
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", "", 0, 0, "", 0, "", "Dotações do Orçamento de Despesa c/ Comp. Receita", 0, Math.Round(total2, 2))
                        N_registos = N_registos + 2
                    Else
                        ' Without separation, one line shows the sum of all guide balances.
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", "", 0, 0, "", 0, "", "Saldo da Gerência Anterior Reposto no Tesouro", 0, Math.Round((Aggregate guia In ListaGuiaDescSaldos Into Sum(guia.Saldo)), 2))
                        N_registos = N_registos + 1
                    End If
                End If
                Dim aux_credito As Double = Registo.Valor_Credito
                Num_Linha = Num_Linha + 1
                ' The extra lines pushed N_registos ahead by 2 or 1, so the last-registo test adds
                ' the same offset. For example, with 3 registos and separation, the counter reads
                ' 3, 4 and 5, and only the third equals 3 + 2.
                If (N_registos = ContaGerencia.ImportanciasEstado_Registos.Count + If(ImprimeMapaAntigo, If(ImprimeSeparacaoGuiasRepSaldos, 2, 1), 0)) Then
                    ' A last registo that has only a balance shows just its own balance.
                    If (Registo.Valor_Debito = 0 And Registo.Valor_Credito = 0 And Not Registo.Valor_Saldo = 0) Then
                        aux_saldo = 0
                    End If
                    DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, ContaGerencia.ImportanciasEstado_Debito, "", 0, "", Registo.Descricao_Registo, Math.Round(aux_credito, 2), ContaGerencia.ImportanciasEstado_Credito, Math.Round(Registo.Valor_Saldo + aux_saldo, 2))
                Else
                    ' A registo with no debit or credit but with a balance is not printed. Its
                    ' balance is kept and added to the last row's Saldo. Only the latest such
                    ' balance is kept, because a later one overwrites it.
                    If (Registo.Valor_Debito = 0 And Registo.Valor_Credito = 0 And Not Registo.Valor_Saldo = 0) Then
                        aux_saldo = Registo.Valor_Saldo
                    End If
                    If Registo.Valor_Debito <> 0 Or Registo.Valor_Credito <> 0 Then _
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, 0, "", 0, "", Registo.Descricao_Registo, Math.Round(aux_credito, 2), 0, Registo.Valor_Saldo)

                End If
                N_registos = N_registos + 1
            Next

            '///////////////////////////////////////////////////////////////////////////////RECEITAS PROPRIAS
            Num_Linha = Num_Linha + 1
            ' Own-revenue registos use the same pattern as the other sections, with no guide
            ' adjustment. The credit side repeats the debit description.
            DT.Rows.Add(Num_Linha, "DT", 5, "", "RECEITAS PRÓPRIAS", 0, 0, "CT", 0, "", "RECEITAS PRÓPRIAS", 0, 0, 0)

            N_registos = 1

            For Each Registo In ContaGerencia.ReceitasProprias_Registos
                Num_Linha = Num_Linha + 1
                If N_registos = ContaGerencia.ReceitasProprias_Registos.Count Then
                    DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, ContaGerencia.ReceitasProprias_Debito, "", 0, "", Registo.Descricao_Registo, Registo.Valor_Credito, ContaGerencia.ReceitasProprias_Credito, Registo.Valor_Saldo)
                Else
                    If Registo.Valor_Debito <> 0 Or Registo.Valor_Credito <> 0 Then _
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, 0, "", 0, "", Registo.Descricao_Registo, Registo.Valor_Credito, 0, Registo.Valor_Saldo)
                End If
                N_registos = N_registos + 1
            Next

            'Saldo da gerência seguinte
            Num_Linha = Num_Linha + 1
            ' The next-period balance only fills the credit side. Its header has Tipo "" instead
            ' of "DT", and its rows leave the debit description empty.
            DT.Rows.Add(Num_Linha, "", 6, "", "", 0, 0, "CT", 0, "", "SALDO GERÊNCIA SEGUINTE", 0, 0, 0)
            N_registos = 1

            Total_Despesas = ContaGerencia.SaldoSeguinte_Credito

            For Each Registo In ContaGerencia.SaldoSeguinte_Registos
                Num_Linha = Num_Linha + 1

                Descricao = Registo.Descricao_Registo
                Dim Valor_Credito As Double = Registo.Valor_Credito
                ' Works like the previous-period section, but on the credit side. A type 7 or 8
                ' credit goes into the description, is zeroed in the column, and is taken from the
                ' printed total.
                If Registo.Tipo_Registo = "7" OrElse Registo.Tipo_Registo = "8" Then
                    If Registo.Valor_Credito <> 0 Then Descricao &= " (" & Registo.Valor_Credito & ")"
                    Valor_Credito = 0
                    Total_Despesas -= Registo.Valor_Credito
                End If

                If N_registos = ContaGerencia.SaldoSeguinte_Registos.Count Then
                    DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", "", Registo.Valor_Debito, ContaGerencia.SaldoSeguinte_Debito, "", 0, "", Descricao, Valor_Credito, UtilService.Arredonda(Total_Despesas, 2), 0)
                Else
                    ' As in the opening section, a zero type 7 is still printed and other zero
                    ' registos are dropped.
                    If (Valor_Credito <> 0 OrElse Registo.Tipo_Registo = "7") Then DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", "", Registo.Valor_Debito, 0, "", 0, "", Descricao, Valor_Credito, 0, 0)
                End If
                N_registos = N_registos + 1
            Next

            '///////////////////////////////////////////////////////////////////////////////ASE

            Num_Linha = Num_Linha + 1
            DT.Rows.Add(Num_Linha, "DT", 7, "", "AÇÃO SOCIAL ESCOLAR", 0, 0, "CT", 0, "", "AÇÃO SOCIAL ESCOLAR", 0, 0, 0)

            Dim Despesas_Anteriores As Double = 0
            Dim Total_Despesas_ASE As Double = 0
            N_registos = 1

            ' Rows come only from types 1, 2 and 4. Type 3 is read only as a source value, and any
            ' other type is ignored. DTotal for type 2 adds the type 1 debit, so type 1 must come
            ' before type 2 in the list.
            For Each Registo In ContaGerencia.ASE_Registos
                Num_Linha = Num_Linha + 1
                Select Case Registo.Tipo_Registo
                    Case "1"
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, 0, "", 0, "", Registo.Descricao_Registo, 0, 0, 0)
                        Despesas_Anteriores = Registo.Valor_Debito
                    Case "2"
                        ' The year's expenses come from the first type 3 registo, wherever it sits
                        ' in the list. If there is none, the value stays 0.
                        Dim Registo2 As DTOContGerenciaRegisto = ContaGerencia.ASE_Registos.Find(Function(x) x.Tipo_Registo = "3")
                        If Not Registo2 Is Nothing Then
                            Total_Despesas_ASE = Registo2.Valor_Credito
                        End If
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, Registo.Valor_Debito, Math.Round(Despesas_Anteriores + Registo.Valor_Debito, 2), "", 0, "", "Despesas do Ano", Total_Despesas_ASE, 0, 0)
                    Case "4"
                        ' The credit total adds this credit to the year's expenses taken from type
                        ' 3. For example, 500 in expenses plus 200 gives 700.
                        DT.Rows.Add(Num_Linha, "", Registo.Tipo_Registo, "", Registo.Descricao_Registo, 0, 0, "", 0, "", Registo.Descricao_Registo, Registo.Valor_Credito, Math.Round(Total_Despesas_ASE + Registo.Valor_Credito, 2), 0)
                End Select
                N_registos = N_registos + 1
            Next

            Return DT
        End Function

        ''' <summary>
        ''' Builds the expense budget execution table for one budget key, covering its whole
        ''' economic year. Each dictionary key is a block heading, and each line under it becomes
        ''' one row.
        ''' </summary>
        Public Function ImprimirMapaC023(PKOrc As Integer, UsaSase As Boolean) As DataTable

            Dim OrcamentoService As New OrcamentoService

            Dim dt As New DataTable
            dt.Columns.Add("Bloco", GetType(String))
            dt.Columns.Add("ClassificacaoEconomica", GetType(String))
            dt.Columns.Add("Descricao", GetType(String))
            dt.Columns.Add("Valor", GetType(Double))
            dt.Columns.Add("ValorGasto", GetType(Double))
            dt.Columns.Add("ValorPercent", GetType(Double))
            dt.Columns.Add("ValorAGastar", GetType(Double))
            dt.AcceptChanges()

            Dim Orcamento = New ContabilidadeDAL.DALContab.E_Orcamento(PKOrc)
            'Selecionar a DATA
            Dim DFrom As DateTime
            Dim DTo As DateTime

            ' The period runs from 1 January to 31 December of the budget's economic year. Both
            ' are passed to the line query as the date range.
            DFrom = New DateTime(Orcamento.AnoEconomico, 1, 1)
            DTo = New DateTime(Orcamento.AnoEconomico, 12, 31)

            Dim _Orcamento_Despesa = OrcamentoService.GetOrcamentosDespesa(PKOrc)
            Dim _Orcamento_Despesa_Dic As Dictionary(Of String, List(Of DTOOrcamentoLinha)) = OrcamentoService.GetOrcamentosDespesaLinhas(Orcamento.FK_Escola, _Orcamento_Despesa, Orcamento.AnoEconomico, DFrom, DTo, False, UsaSase, 0, Nothing, Nothing, Nothing, True)

            ' Rows follow the dictionary's enumeration order of blocks and, within each block, the
            ' order of its lines.
            For Each Item As String In _Orcamento_Despesa_Dic.Keys
                Dim Header As String = Item
                Dim Itens As List(Of DTOOrcamentoLinha) = _Orcamento_Despesa_Dic.Item(Item)
                'HEADER
                For Each Item1 As DTOOrcamentoLinha In Itens

                    Dim Classificacao_Economica As String = Item1.Classificacao_Economica
                    ' Lines whose description mentions "Parque Escolar" get " D0" added to their
                    ' classification, so they stay apart from lines with the same code.
                    If Item1.Classif_Descricao.Contains("Parque Escolar") Then Classificacao_Economica &= " D0"

                    ' From 2023 on, the classification is rewritten in dotted form using the
                    ' line's alínea and sub-alínea. The " D0" suffix is applied before this, so it
                    ' goes into the conversion.
                    If Orcamento.AnoEconomico >= 2023 Then
                        Classificacao_Economica = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(Classificacao_Economica, Item1.Classif_Alinea, Item1.Classif_SubAlinea)
                    End If

                    ' In the Bloco value, "S/B" in the block heading is shown as "H". The
                    ' committed amount goes into ValorGasto.
                    dt.Rows.Add(Replace(Header, "S/B", "H"), Classificacao_Economica, Item1.Classif_Descricao, Item1.Valor_Orcamentado, Item1.Encargos_Assumidos, Item1.Percentagem_Utilizado, Item1.Valor_PorGastar)
                Next
                dt.AcceptChanges()
            Next

            Return dt
        End Function

#End Region

    End Class

End Namespace
