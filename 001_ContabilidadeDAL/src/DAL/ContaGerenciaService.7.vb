' Builds the line records for two sections of a school's management account: expense against
' revenue per funding source and economic classification, and amounts owed to the State from
' payroll guides. Each function takes one of two paths. When the account key is nonzero, it reads
' the rows already stored for that account. When the key is 0, it computes fresh records from
' monthly request and availability lists, the January trial balance, repayment guides and payroll
' services. If the management period starts after 1 January, an earlier account is looked up and
' the function calls itself with that key, so its stored balances become the opening amounts
' instead of the January balance.
Imports SubSonic
Imports InovarDal
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports i9.Services.Attributes
Imports MilaLia.Core.Extensions.DateTimes
Imports MilaLia.Core.StringLib

Namespace DAL
Partial Public Class ContaGerenciaService

#Region "Gerar Registos"

    ''' <summary>
    ''' Returns stored rows when PKContaGerencia is nonzero; otherwise builds the personnel records,
    ''' then one record per classification code from requests (debit), availabilities (credit),
    ''' opening balances and repayment guides (credit). Each record keeps Valor_Saldo =
    ''' Saldo_AnoAnterior + Valor_Debito - Valor_Credito, rounded to two decimals.
    ''' </summary>
    Public Function GetContaGerenciaDespesaCompReceita2023(ByVal PKContaGerencia As Integer,
                                                  ByVal DTOGerencia As DTOContaGerencia,
                                                  ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal MesInicio As Integer, ByVal MesFim As Integer,
                                                  ByVal DataInicioGerencia As Date,
                                                  ByVal LReqMesContab As List(Of DTORequisicaoFundosRubrica),
                                                  ByVal LDispMesContab As List(Of DTORequisicaoFundosRubrica),
                                                  ByVal LBalanceteJaneiro As List(Of DTOBalancete), ByVal GuiasRepSaldos As List(Of DTOGuiaDescSaldos)) As List(Of DTOContGerenciaRegisto)

        Dim LRegistos As New List(Of DTOContGerenciaRegisto)
        ' Key 0 means nothing is stored yet. In this path LReqMesContab, LDispMesContab and
        ' GuiasRepSaldos must not be Nothing, and LBalanceteJaneiro must not be Nothing when no
        ' earlier account is found, because they are enumerated or filtered directly.
        If PKContaGerencia = 0 Then
            Dim LFF As New List(Of String)
            ' The funding source codes come from FFService for this year; from 2025 one more code
            ' is included before the list is resolved by TabelasService.
            LFF.AddRange({FFService.GetFF_111(Ano, ""), FFService.GetFF_111(Ano, "095"), FFService.GetFF_111(Ano, "096")})
            If Ano >= 2025 Then LFF.Add(FFService.GetFF_111(Ano, "019"))

            ' The outer loop below walks these sources in list order, and each source's requests,
            ' availabilities, balances and guides are merged before the next source is handled.
            Dim LFontesFin As List(Of String) = New TabelasService().GetListaFontesFinanciamento(Ano, LFF)

            Dim LRegistosAnoAnterior As New List(Of DTOContGerenciaRegisto)
            ' An earlier account is only sought when the period does not begin on 1 January of its
            ' own year.
            If DataInicioGerencia.Date > (New DateTime(DataInicioGerencia.Year, 1, 1)).Date Then
                Dim PKGerenciaAnoAnterior As Integer = GetPKContaGerencia(IDEscola, (New AnoEconomicoConfService).GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                If PKGerenciaAnoAnterior <> 0 Then
                    ' The recursive call passes a nonzero key, so it only reads stored rows and
                    ' never touches the Nothing arguments.
                    LRegistosAnoAnterior = GetContaGerenciaDespesaCompReceita2023(PKGerenciaAnoAnterior, DTOGerencia, IDEscola, Ano, MesInicio, MesFim, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            End If

            'COGs
            GetContaGerenciaDespCompReceita_RubricasPessoal(LRegistos, DTOGerencia, "242", IDEscola, Ano, MesInicio, MesFim,
                                                            "(" & FFService.GetFF_243(Ano, "") & ",486096)",
                                                            False, LBalanceteJaneiro, GuiasRepSaldos)

            ' Normalises the codes of records already added by the personnel helper: a code
            ' starting "01", at least six characters long and without a dot as its third character
            ' gets dots inserted. For example "010203" becomes "01.02.03"; spaces are then
            ' removed.
            For Each reg In LRegistos
                Dim codigo As String = reg.Codigo_Registo
                If codigo.StartsWith("01") AndAlso (codigo.Length >= 6) AndAlso (Mid(codigo, 3, 1) <> ".") Then
                    codigo = codigo.Insert(2, ".")
                    codigo = codigo.Insert(5, ".")
                    codigo = codigo.Replace(" ", "")
                    reg.Codigo_Registo = codigo
                End If
            Next

            'descricoes contas
            Dim ceSVC As New ClassificacaoEconomicaService
            ' Builds a lookup from dotted code to description; assignment by indexer means a
            ' repeated code keeps the last description instead of throwing.
            Dim LClassif = ceSVC.GetClassificacoesEconomicas
            Dim LDescricoes As New Dictionary(Of String, String)
            For Each ce In LClassif
                LDescricoes(ce.ToDotFormat_C1C2C3ALSA()) = ce.Classif_Descricao
            Next

            ' Keyed by classification code alone, so a code met under a later funding source adds
            ' into the record created with the first source's FF.
            Dim LRegistosNovos As New Dictionary(Of String, DTOContGerenciaRegisto)
            For i = 0 To LFontesFin.Count - 1
                Dim FF As String = LFontesFin(i)
                ' Each request adds to the debit. A first occurrence creates a record with debit
                ' and saldo both equal to the value. A repeat such as 100 + 50.25 gives debit
                ' 150.25 and saldo 0 + 150.25 - 0 = 150.25.
                For Each Desp In LReqMesContab
                    If Desp.Nome_FF = FF Then
                        Dim rubrica = Desp.Nome_Rubrica.CLEconomicaToDotFormat_C1C2C3ALSA(Desp.Alinea_Rubrica, Desp.Sub_Alinea)
                        Dim Desc As String = If(LDescricoes.ContainsKey(rubrica), LDescricoes(rubrica), "")
                        If Not LRegistosNovos.ContainsKey(rubrica) Then
                            LRegistosNovos.Add(rubrica, New DTOContGerenciaRegisto(0, FF, rubrica, Desc, 0, Desp.Valor_Rubrica, 0, Desp.Valor_Rubrica, True, True))
                        Else
                            Dim NovaDespesa = LRegistosNovos(rubrica)
                            NovaDespesa.Valor_Debito = UtilService.Arredonda(NovaDespesa.Valor_Debito + Desp.Valor_Rubrica, 2)
                            NovaDespesa.Valor_Saldo = UtilService.Arredonda((NovaDespesa.Saldo_AnoAnterior + NovaDespesa.Valor_Debito - NovaDespesa.Valor_Credito), 2)
                        End If
                    End If
                Next
                ' Each availability adds to the credit; a first occurrence starts with saldo equal
                ' to the negative value, e.g. 30 gives saldo -30.
                For Each Desp In LDispMesContab
                    If Desp.Nome_FF = FF Then
                        Dim rubrica = Desp.Nome_Rubrica.CLEconomicaToDotFormat_C1C2C3ALSA(Desp.Alinea_Rubrica, Desp.Sub_Alinea)
                        Dim Desc As String = If(LDescricoes.ContainsKey(rubrica), LDescricoes(rubrica), "")
                        If Not LRegistosNovos.ContainsKey(rubrica) Then
                            LRegistosNovos.Add(rubrica, New DTOContGerenciaRegisto(0, FF, rubrica, Desc, 0, 0, Desp.Valor_Rubrica, -Desp.Valor_Rubrica, True, True))
                        Else
                            Dim NovaDespesa = LRegistosNovos(rubrica)
                            NovaDespesa.Valor_Credito = UtilService.Arredonda(NovaDespesa.Valor_Credito + Desp.Valor_Rubrica, 2)
                            NovaDespesa.Valor_Saldo = UtilService.Arredonda((NovaDespesa.Saldo_AnoAnterior + NovaDespesa.Valor_Debito - NovaDespesa.Valor_Credito), 2)
                        End If
                    End If
                Next

                ' The opening balance comes from the earlier account when it returned rows; only
                ' otherwise is the January trial balance used, so the two sources are never
                ' combined.
                If LRegistosAnoAnterior.Count > 0 Then
                    ' Stored rows carry the funding source in FK_FontesFinanciamento, filled from
                    ' the TipoRegisto column in the read branch below.
                    For Each Desp In LRegistosAnoAnterior.FindAll(Function(x) x.FK_FontesFinanciamento = FF)
                        Dim Desc As String = If(LDescricoes.ContainsKey(Desp.Codigo_Registo), LDescricoes(Desp.Codigo_Registo), "")
                        If Not LRegistosNovos.ContainsKey(Desp.Codigo_Registo) Then
                            LRegistosNovos.Add(Desp.Codigo_Registo, New DTOContGerenciaRegisto(0, FF, Desp.Codigo_Registo, Desc, Desp.Valor_Saldo, 0, 0, Desp.Valor_Saldo, True, True))
                        Else
                            Dim NovaDespesa = LRegistosNovos(Desp.Codigo_Registo)
                            NovaDespesa.Saldo_AnoAnterior = UtilService.Arredonda(NovaDespesa.Saldo_AnoAnterior + Desp.Valor_Saldo, 2)
                            NovaDespesa.Valor_Saldo = UtilService.Arredonda((NovaDespesa.Saldo_AnoAnterior + NovaDespesa.Valor_Debito - NovaDespesa.Valor_Credito), 2)
                        End If
                    Next
                Else
                    ' Rows whose rubric name does not start with a digit are skipped.
                    For Each Desp In LBalanceteJaneiro.Where(Function(x) x.FF = FF)
                        If Not IsNumeric(Left(Desp.Nome_Rubrica, 1)) Then Continue For
                        ' Two spellings of the same code are rewritten to one key so they merge.
                        ' The rewrite changes the caller's DTOBalancete objects in place.
                        If (Desp.Nome_Rubrica = "04.03.01 4239") OrElse (Desp.Nome_Rubrica = "04.03.01 39") Then
                            Desp.Nome_Rubrica = "04.03.014239"
                        End If
                        Dim Desc As String = If(LDescricoes.ContainsKey(Desp.Nome_Rubrica), LDescricoes(Desp.Nome_Rubrica), "")
                        If Not LRegistosNovos.ContainsKey(Desp.Nome_Rubrica) Then
                            LRegistosNovos.Add(Desp.Nome_Rubrica, New DTOContGerenciaRegisto(0, FF, Desp.Nome_Rubrica, Desc, Desp.Saldo_AnoAnterior, 0, 0, Desp.Saldo_AnoAnterior, True, True))
                        Else
                            Dim NovaDespesa = LRegistosNovos(Desp.Nome_Rubrica)
                            NovaDespesa.Saldo_AnoAnterior = UtilService.Arredonda(NovaDespesa.Saldo_AnoAnterior + Desp.Saldo_AnoAnterior, 2)
                            NovaDespesa.Valor_Saldo = UtilService.Arredonda((NovaDespesa.Saldo_AnoAnterior + NovaDespesa.Valor_Debito - NovaDespesa.Valor_Credito), 2)
                        End If
                    Next
                End If

                ' Repayment guides for this source add to the credit. Their rubric is normalised
                ' the same way, also mutating the caller's objects.
                Dim LGuiasRepSaldos As List(Of DTOGuiaDescSaldos) = GuiasRepSaldos.FindAll(Function(x) x.FF = FF)
                For Each Guias In LGuiasRepSaldos
                    If (Guias.Rubrica = "04.03.01 4239") OrElse (Guias.Rubrica = "04.03.01 39") Then
                        Guias.Rubrica = "04.03.014239"
                    End If
                    Dim Desc As String = If(LDescricoes.ContainsKey(Guias.Rubrica), LDescricoes(Guias.Rubrica), "")
                    If Not LRegistosNovos.ContainsKey(Guias.Rubrica) Then
                        LRegistosNovos.Add(Guias.Rubrica, New DTOContGerenciaRegisto(0, FF, Guias.Rubrica, Desc, 0, 0, Guias.Saldo, -Guias.Saldo, True, True))
                    Else
                        Dim ContaDeb = LRegistosNovos(Guias.Rubrica)
                        ContaDeb.Valor_Credito = UtilService.Arredonda((ContaDeb.Valor_Credito + Guias.Saldo), 2)
                        ContaDeb.Valor_Saldo = UtilService.Arredonda((ContaDeb.Saldo_AnoAnterior + ContaDeb.Valor_Debito - ContaDeb.Valor_Credito), 2)
                    End If
                Next
            Next
            ' The merged records follow the personnel records in the returned list.
            LRegistos.AddRange(LRegistosNovos.Values)

        Else
            ' Stored path: one record per row linked to this account, with a null opening balance
            ' read as 0.
            Dim dtRubricas = DB.Select().From(M_ContaGerenciaDespCompReceita.Schema).Where(M_ContaGerenciaDespCompReceita.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            For Each dr As DataRow In dtRubricas.Tables(0).Rows
                Dim SaldoAnoAnterior As Double = 0
                If dr("SaldoAnoAnterior") IsNot DBNull.Value Then
                    SaldoAnoAnterior = CDbl(dr("SaldoAnoAnterior"))
                End If
                ' The TipoRegisto column fills the funding source slot; missing text or values
                ' fall back to "0", "" or 0 through DataRows.Try.
                LRegistos.Add(New DTOContGerenciaRegisto(CInt(dr("PK_ContaGerenciaDespCompReceita")), DataRows.Try(Of String)(dr, "TipoRegisto", "0"),
                                                         DataRows.Try(Of String)(dr, "CodigoRegisto", ""), DataRows.Try(Of String)(dr, "DescricaoRegisto", ""),
                                                         SaldoAnoAnterior, DataRows.Try(Of Double)(dr, "ValorDebito", 0),
                                                         DataRows.Try(Of Double)(dr, "ValorCredito", 0), DataRows.Try(Of Double)(dr, "ValorSaldo", 0), True, True))
            Next
        End If

        Return LRegistos
    End Function

    ''' <summary>
    ''' Returns the State amounts section. With key 0 it builds records of types 1, 2, 4 and 5 from
    ''' payroll services; otherwise it reads the stored rows and sets their edit and delete flags by
    ''' type.
    ''' </summary>
    Public Function GetContaGerenciaImportanciasEstado(ByVal PKContaGerencia As Integer,
                                                       ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal MesInicio As Integer, ByVal MesFim As Integer,
                                                       ByVal DataInicioGerencia As Date,
                                                       ByVal LBalanceteJaneiro As List(Of DTOBalancete)) As List(Of DTOContGerenciaRegisto)
        Dim LRegistos As New List(Of DTOContGerenciaRegisto)

        If PKContaGerencia = 0 Then
            'Regras de preenchimento:
            '1 - Saldo da Gerencia anterior e reposto no tesouro
            '2 - Contas de Terceiros Pessoal - Descontos em Vencimentos e Salarios da Gerencia anterior
            '4 - Receitas de Estado - Créditos
            '5 - Opereaçoes de tesouraria - sem movimentos

            Dim VencSVC As New VencimentosService
            ' Collects, for each month from MesInicio to MesFim, the sheet months paid in it; the
            ' guide totals below are restricted to this list.
            Dim LGuias As New List(Of Integer)
            For i = MesInicio To MesFim
                LGuias.AddRange(VencSVC.GetMesesFolhasPagasNoMes(IDEscola, AnoEconomico, i))
            Next
            '01 Saldo da Gerencia anterior e reposto no tesouro
            LRegistos.Add(New DTOContGerenciaRegisto(0, "1", "", "Saldo da Gerência Anterior Reposto no Tesouro", 0, 0, 0R, 0, False, True))

            Dim LContaGerenciaAnoAnterior As New List(Of DTOContGerenciaRegisto)
            ' Same earlier-account lookup as the expense section. The recursive call ignores the
            ' zero and Nothing arguments because its key is nonzero.
            If DataInicioGerencia.Date > (New DateTime(DataInicioGerencia.Year, 1, 1)).Date Then
                Dim PKGerenciaAnoAnterior As Integer = GetPKContaGerencia(IDEscola, (New AnoEconomicoConfService).GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                If PKGerenciaAnoAnterior <> 0 Then
                    LContaGerenciaAnoAnterior = GetContaGerenciaImportanciasEstado(PKGerenciaAnoAnterior, 0, 0, 0, 0, Nothing, Nothing)
                End If
            End If

            '02.Contas de Terceiros Pessoal - Descontos em Vencimentos e Salarios da Gerencia anterior
            Dim SaldoGerenciaAnterior As Double = 0
            ' The type 2 opening balance is the earlier account's type "2" saldo when rows exist.
            ' Otherwise it comes from January balance rows with Tipo_Rubrica 3: summed from 2017
            ' on, while earlier years take only the first such row.
            If LContaGerenciaAnoAnterior.Count > 0 Then
                Dim Desc = LContaGerenciaAnoAnterior.Find(Function(x) x.Tipo_Registo = "2")
                If Desc IsNot Nothing Then SaldoGerenciaAnterior = Desc.Valor_Saldo
            Else
                If AnoEconomico >= 2017 Then
                    For Each d In LBalanceteJaneiro.Where(Function(x) x.Tipo_Rubrica = 3)
                        SaldoGerenciaAnterior += d.Saldo_AnoAnterior
                    Next
                Else
                    For Each d In LBalanceteJaneiro
                        If d.Tipo_Rubrica = 3 Then
                            SaldoGerenciaAnterior = d.Saldo_AnoAnterior
                            Exit For
                        End If
                    Next
                End If
            End If
            ' The credit is the previous year's guides paid within this month range.
            Dim GuiasMesAnoAnterior As Double = VencSVC.GetTotalGuiasAnoAnteriorPagasEsteAno(IDEscola, MesInicio, MesFim, AnoEconomico)
            ' Saldo is forced to 0 when there is no opening balance. For example, opening 1200
            ' with guides 800 gives 400, but opening 0 with guides 300 gives 0, not -300.
            LRegistos.Add(New DTOContGerenciaRegisto(0, "2", "", "Descontos em Vencimentos e Salários da Gerência Anterior", SaldoGerenciaAnterior, 0R, GuiasMesAnoAnterior, If(SaldoGerenciaAnterior <> 0, Math.Round(SaldoGerenciaAnterior - GuiasMesAnoAnterior, 2), 0), False, True))

            '04.Receitas de Estado - Créditos
            Dim ValorGuiasMesRet As Double = VencSVC.GetValorTotalGuiasMesAno(IDEscola, AnoEconomico, MesInicio, MesFim, FFService.GetFF_111(AnoEconomico, ""), True, LGuias)
            ' The True flag selects guides with retention; section 5 repeats these calls with
            ' False.
            Dim ValorGuiasMesPagasRet As Double = VencSVC.GetValorTotalGuiasPagasMesAno(IDEscola, AnoEconomico, MesInicio, MesFim, FFService.GetFF_111(AnoEconomico, ""), True, LGuias)

            ' Only for 2016 and 2017, IRS type B retentions on charges are added. TotalDebito sums
            ' charges with FK_FolhaCofre = 0 and TotalCredito those with FK_FolhaCofre > 0, both
            ' for the same school and year.
            If {2016, 2017}.Contains(AnoEconomico) Then
                'Pagamentos IRS Tipo B -> Encargos
                Dim QueryEncTipoB As String = "SELECT SUM(" & M_EncargoIRSTipoB.ValorRetencaoColumn.QualifiedName & ") AS TotalDebito, "
                QueryEncTipoB &= "(SELECT SUM(" & M_EncargoIRSTipoB.ValorRetencaoColumn.QualifiedName & ") "
                QueryEncTipoB &= "FROM " & Tables.M_EncargoIRSTipoB & " INNER JOIN "
                QueryEncTipoB &= Tables.M_Encargo & " ON " & M_EncargoIRSTipoB.FK_EncargoColumn.QualifiedName & " = " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
                QueryEncTipoB &= "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " > 0)) AS TotalCredito "
                QueryEncTipoB &= "FROM " & Tables.M_EncargoIRSTipoB & " INNER JOIN "
                QueryEncTipoB &= Tables.M_Encargo & " ON " & M_EncargoIRSTipoB.FK_EncargoColumn.QualifiedName & " = " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
                QueryEncTipoB &= "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " = 0) "

                ' School and year are bound as parameters, not concatenated into the SQL text.
                Dim dtEnc = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QueryEncTipoB, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                If dtEnc.Rows.Count > 0 Then
                    Dim ValorGuiasMesRetCVA As Double = DataRows.Try(Of Double)(dtEnc.Rows(0), "TotalDebito", 0)
                    Dim ValorGuiasMesPagasRetCVA As Double = DataRows.Try(Of Double)(dtEnc.Rows(0), "TotalCredito", 0)

                    ValorGuiasMesPagasRet += ValorGuiasMesPagasRetCVA
                    ' The debit receives both sums and the credit only the paid one. With 40
                    ' unpaid and 60 paid, debit rises by 100 and credit by 60, so saldo grows by
                    ' 40.
                    ValorGuiasMesRet += ValorGuiasMesRetCVA + ValorGuiasMesPagasRetCVA
                End If
            End If

            LRegistos.Add(New DTOContGerenciaRegisto(0, "4", "", "Receitas de Estado", 0R, UtilService.Arredonda(ValorGuiasMesRet, 2), UtilService.Arredonda(ValorGuiasMesPagasRet, 2), UtilService.Arredonda(ValorGuiasMesRet - ValorGuiasMesPagasRet, 2), True, True))

            '05.Operações de tesouraria - sem movimentos
            Dim ValorGuiasMesNRet As Double = VencSVC.GetValorTotalGuiasMesAno(IDEscola, AnoEconomico, MesInicio, MesFim, FFService.GetFF_111(AnoEconomico, ""), False, LGuias)
            ' In section 5 debit and credit are stored unrounded; only the saldo is rounded.
            Dim ValorGuiasMesPagasNRet As Double = VencSVC.GetValorTotalGuiasPagasMesAno(IDEscola, AnoEconomico, MesInicio, MesFim, FFService.GetFF_111(AnoEconomico, ""), False, LGuias)
            LRegistos.Add(New DTOContGerenciaRegisto(0, "5", "", "Operações de Tesouraria", 0R, ValorGuiasMesNRet, ValorGuiasMesPagasNRet, UtilService.Arredonda(ValorGuiasMesNRet - ValorGuiasMesPagasNRet, 2), True, True))
        Else
            ' Stored path: a null opening balance is read as 0.
            Dim dtRubricas = DB.Select().From(M_ContaGerenciaImportanciasEstado.Schema).Where(M_ContaGerenciaImportanciasEstado.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            For Each dr As DataRow In dtRubricas.Tables(0).Rows
                Dim BlockDescricao As Boolean = False
                Dim CanDelete As Boolean = False
                Dim SaldoAnoAnterior As Double = 0
                If dr("SaldoAnoAnterior") IsNot DBNull.Value Then
                    SaldoAnoAnterior = CDbl(dr("SaldoAnoAnterior"))
                End If
                ' Types 1 to 3 may be deleted with an editable description; any other type keeps
                ' its description locked and cannot be deleted.
                Select Case CInt(dr("TipoRegisto"))
                    Case 1, 2, 3
                        CanDelete = True
                    Case Else
                        BlockDescricao = True
                End Select
                ' Description and value columns are converted directly with CStr and CDbl, so a
                ' null in any of them raises an exception here.
                LRegistos.Add(New DTOContGerenciaRegisto(CInt(dr("PK_ContaGerenciaImportanciasEstado")), CStr(dr("TipoRegisto")), "", CStr(dr("DescricaoRegisto")),
                                                         SaldoAnoAnterior, CDbl(dr("ValorDebito")), CDbl(dr("ValorCredito")), CDbl(dr("ValorSaldo")), BlockDescricao, CanDelete))
            Next
        End If

        Return LRegistos
    End Function

#End Region

End Class
End Namespace
