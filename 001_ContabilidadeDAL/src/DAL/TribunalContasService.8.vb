' Builds the rows of a Tribunal de Contas receipts and payments statement for one school and
' economic year from the school's conta de gerência. The rows are filled only when no Tribunal de
' Contas record exists yet, which is when PKTribunalContas is 0. In that case ContaGerenciaService
' supplies the key and then the full DTOContaGerencia. Each block of that DTO is turned into
' DTOTribunalContasRecebPagam rows tagged with fixed section and column codes. An empty list comes
' back when there is no conta de gerência, or when a nonzero PKTribunalContas is given.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports QRCoder
Imports System.Drawing.Imaging

Namespace DAL

    Partial Public Class TribunalContasService

#Region "Constructor"

#End Region

#Region "gets"

#Region "Tribunal de Contas"

        ''' <summary>
        ''' Returns the rows in the order the blocks below append them, so callers get the
        ''' classified receipts first and the SASE rows last. UsaSase is only passed on to
        ''' GetContaGerencia.
        ''' </summary>
        Public Function GetTribunalContas_Pagamento(ByVal PKTribunalContas As Integer, ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal UsaSase As Boolean) As List(Of DTOTribunalContasRecebPagam)

            Dim List As New List(Of DTOTribunalContasRecebPagam)

            ' Only a new, unsaved statement (key 0) is computed; the Else branch adds nothing, so
            ' any other key returns the empty list.
            If PKTribunalContas = 0 Then

                Dim anoServ As New AnoEconomicoConfService
                Dim regAno As New D_AnoEconomico(FKAnoEconomico)
                Dim DataTermoDatas As Integer = 12
                Dim DataInicioContaGerencia As Date = New Date(1900, 1, 1)
                Dim DataTermoContaGerencia As Date = New Date(1900, 1, 1)

                Dim impServ As New ImpressoesService
                Dim servGer As New ContaGerenciaService
                Dim servCofre As New FolhaCofreService
                Dim dto As DTOContaGerencia
                Dim dic As New Dictionary(Of String, String)
                Dim Ordem As Integer = 1
                '
                Dim ReceitaProprias As Double
                Dim TotalReceita As Double
                Dim TotalPagamentos As Double
                Dim Pagamentos As Double
                Dim ReceitaProprias_Credito As Double
                Dim TotalEntregue As Double
                Dim TotalRecebida As Double
                Dim Entrada As Double
                Dim TotalSaida As Double
                Dim ImportanciasEstado As Double
                Dim ReceitasProprias_NaPosse As Double
                Dim OperacoesTesouraria As Double
                Dim ASE_Saida As Double

                ' A result of 0 means the school has no conta de gerência for that year, and the
                ' method then returns the empty list.
                Dim PKContaGerencia As Integer = servGer.GetPKContaGerencia(IDEscola, FKAnoEconomico)
                Dim regConta As DALContab.M_ContaGerencia

                '' ir buscar dados da conta gerencia
                If Not PKContaGerencia = 0 Then

                    regConta = New DALContab.M_ContaGerencia(PKContaGerencia)

                    ' Each date replaces its 1900-01-01 default only when the record flags it as
                    ' set; DataTermoDatas keeps 12 otherwise.
                    If regConta.DataTermoHasValue Then
                        DataTermoDatas = regConta.DataTermo.Month
                        DataTermoContaGerencia = regConta.DataTermo.Date
                    End If

                    If regConta.DataInicioHasValue Then
                        DataInicioContaGerencia = regConta.DataInicio.Date
                    End If
                Else
                    Return List
                End If

                dto = servGer.GetContaGerencia(0, 0, PKContaGerencia, False, UsaSase)

                '' Comp1 - items de classificação da receita
                For Each x In dto.OrcamEstado_Registos.Where(Function(r) r.Tipo_Registo = "1")
                    ' The dictionary key is the first six characters of the code. The description
                    ' is cut just before " (" and trimmed, so "Taxas (anos anteriores)" gives pos
                    ' 6, then "Taxas ", then "Taxas". The first record seen for a key sets its
                    ' description.
                    Dim cod As String = Mid(x.Codigo_Registo, 1, 6)
                    If Not dic.ContainsKey(cod) Then
                        Dim pos As Integer = InStr(x.Descricao_Registo, " (")
                        Dim desc As String = ""
                        desc = Mid(x.Descricao_Registo, 1, If(pos = 0, Len(x.Descricao_Registo), pos))
                        dic.Add(cod, Trim(desc))
                    End If
                Next
                ' Expense records of type "242" with codes longer than 8 characters add only keys
                ' the state budget records did not already add.
                For Each x In dto.OrcamDespesas_Registos.Where(Function(r) r.Tipo_Registo = "242" And Len(r.Codigo_Registo) > 8)
                    Dim cod As String = Mid(x.Codigo_Registo, 1, 6)
                    If Not dic.ContainsKey(cod) Then
                        Dim pos As Integer = InStr(x.Descricao_Registo, " (")
                        Dim desc As String = ""
                        desc = Mid(x.Descricao_Registo, 1, If(pos = 0, Len(x.Descricao_Registo), pos))
                        dic.Add(cod, Trim(desc))
                    End If
                Next

                ' For each key, the credits of every record in both lists whose code is longer
                ' than 8 characters and starts with the key are summed. There is no type filter at
                ' this step. Descriptions containing "ANOS ANTERIORES)" in any case go to
                ' TotalEntregue and the rest to ReceitaProprias; both are reset for each key.
                For Each key In dic.Keys
                    ReceitaProprias = 0
                    TotalEntregue = 0

                    For Each reg In dto.OrcamEstado_Registos.Where(Function(x) (Mid(x.Codigo_Registo, 1, 6) = key) And (Len(x.Codigo_Registo) > 8))

                        ' InStr returns the 1-based position, or 0 when the text is absent, so any
                        ' match counts as True.
                        If InStr(UCase(reg.Descricao_Registo), "ANOS ANTERIORES)") Then
                            TotalEntregue += reg.Valor_Credito
                        Else
                            ReceitaProprias += reg.Valor_Credito
                        End If

                    Next
                    For Each reg In dto.OrcamDespesas_Registos.Where(Function(x) (Mid(x.Codigo_Registo, 1, 6) = key) And Len(x.Codigo_Registo) > 8)

                        If InStr(UCase(reg.Descricao_Registo), "ANOS ANTERIORES)") Then
                            TotalEntregue += reg.Valor_Credito
                        Else
                            ReceitaProprias += reg.Valor_Credito
                        End If

                    Next

                    ' The combined amount is rounded to two decimals, and keys that total exactly
                    ' zero produce no row.
                    TotalReceita = UtilService.Arredonda(ReceitaProprias + TotalEntregue, 2)

                    If Not TotalReceita = 0 Then
                        ' The six-character key is shown in dotted pairs, so "010203" becomes
                        ' "01.02.03".
                        Dim ate As String = Mid(key, 1, 2) & "." & Mid(key, 3, 2) & "." & Mid(key, 5, 2)
                        List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, ate, "s4244", "c1637", dic.Item(key), TotalReceita, ""))
                    End If
                Next

                '' Comp2 - importantias entregues ao estado  - Valor de caixa
                For Each x In dto.OrcamEstado_Registos.Where(Function(r) r.Tipo_Registo = "2")
                    ' Type "2" state records are copied with their own code and description,
                    ' skipping zero credits.
                    If Not x.Valor_Credito = 0 Then
                        List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, x.Codigo_Registo, "s4244", "c1637", x.Descricao_Registo, x.Valor_Credito, ""))
                    End If
                Next

                '' Comp3 - outras entregas
                TotalPagamentos = dto.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And Not x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Credito)
                ' Expense records with codes of 8 characters or fewer are split by whether the
                ' description contains "Capital", matching case. The non-capital sum plus receitas
                ' próprias types "1" and "2" fills 06.02.03, and the capital sum fills 11.02.00.
                Pagamentos = dto.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Credito)
                ReceitaProprias_Credito = dto.ReceitasProprias_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo)).Sum(Function(x) x.Valor_Credito)

                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "06.02.03", "s4244", "c1639", "Outras", UtilService.Arredonda(TotalPagamentos + ReceitaProprias_Credito, 2), ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "11.02.00", "s4244", "c1639", "Outras", UtilService.Arredonda(Pagamentos, 2), ""))

                '' Comp 4 - entrada no Tesouro - Saldos a portar/Total entregue/ /Aut. Tesouro
                TotalEntregue = dto.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "3").Valor_Credito
                ' TotalEntregue is reused here for the receitas próprias type "3" credit and is
                ' written without rounding.
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4245", "c2054", "Total da Entrega ao Tesouro em c/ receita própria", TotalEntregue, ""))

                '' Comp 5 - Na posse do Tesouro
                If Not dto.ImportanciasEstado_Registos Is Nothing Then
                    ' These rows are added only when the DTO has an ImportanciasEstado block,
                    ' taking type "4" as Estado receipts and type "5" as treasury operations.
                    ImportanciasEstado = dto.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Credito
                    OperacoesTesouraria = dto.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Credito

                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4247", "c91", "Importâncias entregues ao Estado e outras Entidades - Receitas do Estado", UtilService.Arredonda(ImportanciasEstado, 2), ""))
                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4247", "c92", "Importâncias entregues ao Estado e outras Entidades - Operações de Tesouraria", UtilService.Arredonda(OperacoesTesouraria, 2), ""))
                End If

                '' Comp 6 - saldo para a gerencia seguinte
                Ordem = 1

                ' Entrada is the next-period balance credit minus the sum of types "7" and "8".
                ' For example, 1000.00 - (150.00 + 50.00) gives 800.00, which is written to both
                ' c2055 and c2040.
                TotalRecebida = dto.SaldoSeguinte_Registos.Where(Function(x) {"7", "8"}.Contains(x.Tipo_Registo)).Sum(Function(x) x.Valor_Credito)
                Entrada = UtilService.Arredonda(dto.SaldoSeguinte_Credito - TotalRecebida, 2)

                ' Type "1" goes to c86, the sum of types "2", "4" and "5" to c87, and type "6" to
                ' c88.
                ReceitaProprias_Credito = dto.SaldoSeguinte_Registos.FirstOrDefault(Function(x) x.Tipo_Registo = "1").Valor_Credito
                TotalSaida = dto.SaldoSeguinte_Registos.Where(Function(x) {"2", "4", "5"}.Contains(x.Tipo_Registo)).Sum(Function(x) x.Valor_Credito)
                ReceitasProprias_NaPosse = dto.SaldoSeguinte_Registos.FirstOrDefault(Function(x) x.Tipo_Registo = "6").Valor_Credito
                ' Both values are set to zero, so the c174 and c175 rows are always written with
                ' 0.
                OperacoesTesouraria = 0
                ASE_Saida = 0
                ' The type "3" balance is the value written to c176.
                ImportanciasEstado = dto.SaldoSeguinte_Registos.FirstOrDefault(Function(x) x.Tipo_Registo = "3").Valor_Credito

                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c2055", "Saldo para a gerência seguinte - Total", Entrada, ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c2040", "Execução orçamental - Total", Entrada, ""))

                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c86", "     De dotações orçamentais (OE)", ReceitaProprias_Credito, ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c87", "     De receitas próprias - Na posse do serviço", UtilService.Arredonda(TotalSaida, 2), ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c88", "     De receitas próprias - Na posse do Tesouro", ReceitasProprias_NaPosse, ""))

                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c174", "  De receita do Estado", OperacoesTesouraria, ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c175", "  De operações de tesouraria", ASE_Saida, ""))
                List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4248", "c176", "  Descontos em vencimentos e salários - Receita do Estado", ImportanciasEstado, ""))

                ' The same type "4" and "5" ImportanciasEstado credits read above are emitted
                ' again under section s4246, with salary-deduction labels.
                If Not dto.ImportanciasEstado_Registos Is Nothing Then
                    Dim ef As Double = dto.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Credito
                    Dim os As Double = dto.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Credito
                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4246", "c91", "Descontos em Vencimentos e Salários - Receitas do Estado", UtilService.Arredonda(ef, 2), ""))
                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4246", "c92", "Descontos em Vencimentos e Salários - Operações de Tesouraria", UtilService.Arredonda(os, 2), ""))
                End If

                If Not dto.ASE_Registos Is Nothing Then
                    ' For SASE, type "3" fills the payments column c1000131 and type "4" fills the
                    ' next-period balance column c1000129, both rounded to two decimals.
                    Dim pagrcb As Double = dto.ASE_Registos.Find(Function(x) x.Tipo_Registo = "3").Valor_Credito
                    Dim pagEnt As Double = dto.ASE_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Credito
                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000016", "c1000129", "SASE - Saldo para a Gerência Seguinte", UtilService.Arredonda(pagEnt, 2), ""))
                    List.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000016", "c1000131", "SASE - Pagamentos", UtilService.Arredonda(pagrcb, 2), ""))
                End If

            Else

            End If

            ' Reached with an empty list whenever PKTribunalContas is nonzero.
            Return List

        End Function

#End Region
#End Region

#Region "save"

#End Region

    End Class

End Namespace
