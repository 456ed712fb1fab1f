' Stands in for MapaBalancoService, the POC balance-sheet service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class MapaBalancoService

        ''' <summary>
        ''' PK do balanço POC (M_BalancoPOC) da escola e ano económico (FK); 0 quando não existe.
        ''' </summary>
        Private Function GetPKBalanco(IDEscola As Integer, FKAnoEconomico As Integer) As Integer
            Dim sSQL As String = "SELECT TOP 1 PK_BalancoPOC FROM M_BalancoPOC WHERE FK_Escola = @IDEscola AND FK_AnoEconomico = @FKAnoEconomico ORDER BY PK_BalancoPOC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("FKAnoEconomico", FKAnoEconomico))
            If dt.Rows.Count = 0 Then Return 0
            Return dt.Rows(0).Try("PK_BalancoPOC", 0)
        End Function

        ''' <summary>
        ''' True quando o balanço POC da escola e ano económico (FK) tem data de aprovação de contas (M_AprovacaoBalancoPOC).
        ''' </summary>
        Public Function TemDataAprovacao(IDEscola As Integer, FKAnoEconomico As Integer) As Boolean
            Dim PK_Balanco As Integer = GetPKBalanco(IDEscola, FKAnoEconomico)
            If PK_Balanco = 0 Then Return False
            Dim sSQL As String = "SELECT COUNT(*) FROM M_AprovacaoBalancoPOC WHERE FK_BalancoPOC = @PKBalanco"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("PKBalanco", PK_Balanco))
            Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Grava a data de aprovação de contas do balanço: actualiza a linha do balanço se existe, senão cria-a (uma por balanço).
        ''' </summary>
        Public Sub GravaDataAprovacao(PK_Balanco As Integer, Data As Date, UtilizadorLOG As String)
            Dim obj As New M_AprovacaoBalancoPOC(M_AprovacaoBalancoPOC.Columns.FK_BalancoPOC, PK_Balanco)
            obj.DataAprovacao = Data
            obj.FK_BalancoPOC = PK_Balanco
            obj.Save(UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' True quando o ano tem lançamentos activos (não anulações) do mês final do balanço (BALANCOPOCMES13) da escola.
        ''' </summary>
        Public Function Existe_LancamentosMesFinal(IdEscola As Integer, AnoEconomico As Integer) As Boolean
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT COUNT(*) FROM " & TabLanc._NomeTabela & " WHERE " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano AND " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IdEscola "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento = @Tipo"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Tipo", OrigemLancamento.BALANCOPOCMES13.NomeReduzido))
            Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Anula os pacotes de lançamentos anteriores do mês final do balanço (BALANCOPOCMES13) do ano e escola,
        ''' como MapaDemoResultadosService.AnulaLancPOCE_MesFinal faz para a demonstração de resultados.
        ''' </summary>
        Public Sub AnulaLancPOCE_MesFinal(AnoEconomico As Integer, IdEscola As Integer, UtilizadorLog As String, DataPOC As Date)
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & TabLanc._NomeTabelaPCampos & "NumeroLancamento AS NumeroLancamento, " & TabLanc._NomeTabelaPCampos & "AnoEconomico AS AnoEconomico FROM " & TabLanc._NomeTabela & " "
            sSQL &= "WHERE " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano AND " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IdEscola "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento = @Tipo "
            sSQL &= "GROUP BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento, " & TabLanc._NomeTabelaPCampos & "AnoEconomico"
            Dim dtLanctos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Tipo", OrigemLancamento.BALANCOPOCMES13.NomeReduzido))
            If dtLanctos.Rows.Count = 0 Then Exit Sub
            Dim contasPOCService As New ContasService
            For Each row As DataRow In dtLanctos.Rows
                Dim numLanc As Integer = DataRows.Try(row, "NumeroLancamento", 0)
                If numLanc = 0 Then Continue For
                Dim pkAnoE As Integer = DataRows.Try(row, "AnoEconomico", 0)
                If pkAnoE = 0 Then Continue For
                contasPOCService.AnularPacoteLancamentos(DataPOC, pkAnoE, IdEscola, numLanc, UtilizadorLog, Nothing)
            Next
        End Sub


        ''' <summary>
        ''' Códigos das linhas do balanço POC que TribunalContasService lê ("a + b" junta contas): ativo e fundos próprios/passivo.
        ''' </summary>
        Private Shared ReadOnly LinhasActivo As String() = {"421", "422", "423", "424", "425", "426", "427", "429 + 435", "431", "432", "433", "441", "442", "443", "445", "446", "447", "448", "449", "411", "412", "414", "415", "451", "452", "453", "454", "455", "459", "32", "33", "34", "35", "36", "37", "211", "212", "213", "214", "218", "229", "24", "251", "26", "2619", "271", "272", "2811 + 2821", "151", "152", "153", "159", "18", "12", "13", "11"}
        Private Shared ReadOnly LinhasFundosProprios As String() = {"51", "55", "56", "571", "572", "573", "574", "575", "576", "577", "59", "88", "219", "221", "228", "23111 + 23211", "23112 + 23212", "24", "252", "26", "2611", "2612", "269", "273", "274", "29"}

        ''' <summary>
        ''' Saldo das contas da linha (devedor no ativo, credor no passivo); nas contas que estão nos dois lados (24, 26) só os saldos do lado pedido.
        ''' </summary>
        Private Shared Function SaldoLinha(LdtoBal As List(Of DALDTOs.DTOBalancetePOC), Linha As String, Devedor As Boolean) As Double
            Dim Contas As String() = Linha.Split("+"c).Select(Function(x) x.Trim).ToArray
            Dim Ambos As Boolean = LinhasActivo.Contains(Linha) AndAlso LinhasFundosProprios.Contains(Linha)
            ' As contas de uma linha mais específica (2611, 2612, 269, 2619 dentro de 26) só entram nessa linha.
            Dim Especificas As String() = LinhasActivo.Concat(LinhasFundosProprios).SelectMany(Function(l) l.Split("+"c)).Select(Function(x) x.Trim) _
                .Where(Function(o) Contas.Any(Function(c) o.Length > c.Length AndAlso o.StartsWith(c))).ToArray
            Dim Total As Double = 0
            For Each b In LdtoBal.Where(Function(x) Contas.Any(Function(c) x._ContaPoc.StartsWith(c)) AndAlso Not Especificas.Any(Function(o) x._ContaPoc.StartsWith(o)))
                Dim Saldo As Double = b._SaldoDebito - b._SaldoCredito
                If Ambos AndAlso (Saldo > 0) <> Devedor Then Continue For
                Total += Saldo
            Next
            Return UtilService.Arredonda(If(Devedor, Total, -Total), 2)
        End Function

        ''' <summary>
        ''' Conta de amortizações/provisões de uma linha do ativo: 48 para 42/43, 49 para 41, 39 para 3x; vazio quando não tem.
        ''' </summary>
        Private Shared Function ContaAmortizacoes(Linha As String) As String
            If Linha.StartsWith("42") OrElse Linha.StartsWith("43") Then Return "48" & Mid(Linha, 2, 2)
            If Linha.StartsWith("41") Then Return "49" & Mid(Linha, 3, 1)
            If Linha.Length = 2 AndAlso Linha.StartsWith("3") Then Return "39" & Mid(Linha, 2, 1)
            Return ""
        End Function

        ''' <summary>
        ''' Balanço POC da escola e ano. Sem Recalcular e com balanço gravado lê as linhas gravadas (M_BalancoPOCValor); senão calcula-o do balancete
        ''' do mês 13 (MapaBalanceteService.GetBalancetePOC): ativo bruto, amortizações (48/49/39) e líquido; passivo pelo saldo credor. O ano anterior vem do balanço gravado desse ano.
        ''' </summary>
        Public Function GetBalanco(IdEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer, Recalcular As Boolean, TemAse As Boolean, TemAlunos As Boolean, TemProfissional As Boolean, TemEFA As Boolean, ApenasContasAtivas As Boolean) As DALDTOs.DTOBalancoPOC
            Dim PK_Balanco As Integer = GetPKBalanco(IdEscola, FKAnoEconomico)
            If Not Recalcular AndAlso PK_Balanco <> 0 Then
                Return New DALDTOs.DTOBalancoPOC(GetLinhasGravadas(PK_Balanco, "A"), GetLinhasGravadas(PK_Balanco, "P"))
            End If

            Dim FKAnoAnterior As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico - 1)
            Dim PKAnterior As Integer = If(FKAnoAnterior = 0, 0, GetPKBalanco(IdEscola, FKAnoAnterior))
            Dim LAntA = If(PKAnterior = 0, New List(Of DALDTOs.DTOBalancoPOCRegisto), GetLinhasGravadas(PKAnterior, "A"))
            Dim LAntP = If(PKAnterior = 0, New List(Of DALDTOs.DTOBalancoPOCRegisto), GetLinhasGravadas(PKAnterior, "P"))

            Dim LdtoBal As List(Of DALDTOs.DTOBalancetePOC) = New MapaBalanceteService().GetBalancetePOC(IdEscola, FKAnoEconomico, 13, TemAse, TemAlunos, TemProfissional, TemEFA, ApenasContasAtivas)

            Dim Activos As New List(Of DALDTOs.DTOBalancoPOCRegisto)
            Dim n As Integer = 0
            For Each Linha In LinhasActivo
                n += 1
                Dim AB As Double = SaldoLinha(LdtoBal, Linha, True)
                Dim CAm As String = ContaAmortizacoes(Linha)
                Dim AP As Double = If(CAm = "", 0, -SaldoLinha(LdtoBal, CAm, True))
                Dim LinhaAtual As String = Linha
                Dim Ant = LAntA.Find(Function(x) x._ContaPOC = LinhaAtual)
                Activos.Add(New DALDTOs.DTOBalancoPOCRegisto(0, CStr(n), "", "", Linha, "", AB, AP, UtilService.Arredonda(AB - AP, 2),
                                                            If(Ant Is Nothing, 0, Ant._ValorAno_AB), If(Ant Is Nothing, 0, Ant._ValorAno_AP), If(Ant Is Nothing, 0, Ant._ValorAno_AL),
                                                            False, 0, 0, 0, 0, 0, 0))
            Next

            Dim FundosProprios As New List(Of DALDTOs.DTOBalancoPOCRegisto)
            n = 0
            For Each Linha In LinhasFundosProprios
                n += 1
                Dim AP As Double = SaldoLinha(LdtoBal, Linha, False)
                Dim LinhaAtual As String = Linha
                Dim Ant = LAntP.Find(Function(x) x._ContaPOC = LinhaAtual)
                FundosProprios.Add(New DALDTOs.DTOBalancoPOCRegisto(0, CStr(n), "", "", Linha, "", 0, AP, 0,
                                                                   0, If(Ant Is Nothing, 0, Ant._ValorAno_AP), 0,
                                                                   False, 0, 0, 0, 0, 0, 0))
            Next

            Return New DALDTOs.DTOBalancoPOC(Activos, FundosProprios)
        End Function

        ''' <summary>
        ''' Linhas gravadas do balanço (M_BalancoPOCValor) de um tipo ("A" ativo, "P" fundos próprios e passivo), como SaveBalanco as grava.
        ''' </summary>
        Private Function GetLinhasGravadas(PK_Balanco As Integer, TipoBalanco As String) As List(Of DALDTOs.DTOBalancoPOCRegisto)
            Dim lst As New List(Of DALDTOs.DTOBalancoPOCRegisto)
            Dim ds As DataSet = DB.Select().From(M_BalancoPOCValor.Schema).Where(M_BalancoPOCValor.Columns.FK_BalancoPOC).IsEqualTo(PK_Balanco) _
                .And(M_BalancoPOCValor.Columns.TipoBalanco).IsEqualTo(TipoBalanco).ExecuteDataSet
            For Each rw As DataRow In ds.Tables(0).Rows
                lst.Add(New DALDTOs.DTOBalancoPOCRegisto(rw.Try("PK_BalancoPOCValor", 0), rw.Try("LinhaRegisto", ""), rw.Try("TituloRegisto", ""), rw.Try("SubTituloRegisto", ""),
                                                        rw.Try("ContaPOC", ""), rw.Try("DescricaoRegisto", ""),
                                                        rw.Try("ValorAB", 0.0), rw.Try("ValorAP", 0.0), rw.Try("ValorAL", 0.0),
                                                        rw.Try("ValorAnoAnteriorAB", 0.0), rw.Try("ValorAnoAnteriorAP", 0.0), rw.Try("ValorAnoAnteriorAL", 0.0),
                                                        rw.Try("RegistoSubTotal", False), rw.Try("SubTAB", 0.0), rw.Try("SubTAP", 0.0), rw.Try("SubTAL", 0.0),
                                                        rw.Try("SubAnoAnteriorAB", 0.0), rw.Try("SubAnoAnteriorAP", 0.0), rw.Try("SubAnoAnteriorAL", 0.0)))
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Grava o balanço POC (cabeçalho M_BalancoPOC e linhas M_BalancoPOCValor "A"/"P") e devolve a sua PK, como
        ''' MapaDemoResultadosService.SaveDemonstracaoResultados: linhas novas (PK 0) substituem as gravadas.
        ''' </summary>
        Public Function SaveBalanco(FKEscola As Integer, FKAnoEconomico As Integer, ldtoActivos As List(Of DALDTOs.DTOBalancoPOCRegisto), ldtoFundosProprios As List(Of DALDTOs.DTOBalancoPOCRegisto), UtilizadorLOG As String) As Integer
            Dim PK_Balanco As Integer = GetPKBalanco(FKEscola, FKAnoEconomico)
            If PK_Balanco <> 0 AndAlso ldtoActivos.Exists(Function(x) x._PKRegisto = 0) Then
                SubSonic.ActiveRecord(Of M_BalancoPOCValor).Delete(M_BalancoPOCValor.Columns.FK_BalancoPOC, PK_Balanco)
            End If

            Dim Balanco As New M_BalancoPOC(PK_Balanco)
            Balanco.FK_Escola = FKEscola
            Balanco.FK_AnoEconomico = FKAnoEconomico
            Balanco.Save(UtilizadorLOG)

            For Each Par In {New KeyValuePair(Of String, List(Of DALDTOs.DTOBalancoPOCRegisto))("A", ldtoActivos), New KeyValuePair(Of String, List(Of DALDTOs.DTOBalancoPOCRegisto))("P", ldtoFundosProprios)}
                For Each dto In Par.Value
                    Dim linha As New M_BalancoPOCValor(dto._PKRegisto)
                    linha.FK_BalancoPOC = Balanco.PK_BalancoPOC
                    linha.TipoBalanco = Par.Key
                    linha.LinhaRegisto = dto._TipoRegisto
                    linha.TituloRegisto = dto._TituloRegisto
                    linha.SubTituloRegisto = dto._SubTituloRegisto
                    linha.ContaPOC = dto._ContaPOC
                    linha.DescricaoRegisto = dto._DescricaoContaPOC
                    linha.ValorAB = dto._ValorAno_AB
                    linha.ValorAP = dto._ValorAno_AP
                    linha.ValorAL = dto._ValorAno_AL
                    linha.ValorAnoAnteriorAB = dto._ValorAnoAnterior_AB
                    linha.ValorAnoAnteriorAP = dto._ValorAnoAnterior_AP
                    linha.ValorAnoAnteriorAL = dto._ValorAnoAnterior_AL
                    linha.RegistoSubTotal = dto._MostraSubTotal
                    linha.SubTAB = dto._SubTotalAno_AB
                    linha.SubTAP = dto._SubTotalAno_AP
                    linha.SubTAL = dto._SubTotalAno_AL
                    linha.SubAnoAnteriorAB = dto._SubTotalAnoAnterior_AB
                    linha.SubAnoAnteriorAP = dto._SubTotalAnoAnterior_AP
                    linha.SubAnoAnteriorAL = dto._SubTotalAnoAnterior_AL
                    linha.Save(UtilizadorLOG)
                Next
            Next

            Return Balanco.PK_BalancoPOC
        End Function

        ''' <summary>
        ''' Lançamentos do mês final do balanço (BALANCOPOCMES13): levam o saldo da conta 881 (para onde o mês final da demonstração de
        ''' resultados leva os resultados, Get_LancamentosMesFinalConta881) para a conta 88 do balanço.
        ''' </summary>
        Public Function ProcessaLancamentosMesFinal(IdEscola As Integer, AnoEconomico As Integer) As List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim ret As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim Lanc881 = New MapaDemoResultadosService().Get_LancamentosMesFinalConta881(IdEscola, AnoEconomico)
            Dim Saldo As Double = UtilService.Arredonda(Lanc881.Sum(Function(x) x._ValorCredito - x._ValorDebito), 2)
            If Saldo = 0 Then Return ret
            Dim Data As New Date(AnoEconomico, 12, 31)
            Dim Descricao As String = OrigemLancamento.BALANCOPOCMES13.NomeLongo
            If Saldo > 0 Then
                ret.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.BALANCOPOCMES13, "881", Saldo, Data, Descricao))
                ret.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.BALANCOPOCMES13, "88", Saldo, Data, Descricao))
            Else
                ret.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.BALANCOPOCMES13, "881", -Saldo, Data, Descricao))
                ret.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.BALANCOPOCMES13, "88", -Saldo, Data, Descricao))
            End If
            Return ret
        End Function

    End Class
End Namespace
