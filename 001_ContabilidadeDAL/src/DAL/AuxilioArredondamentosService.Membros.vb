' Stands in for the AuxilioArredondamentosService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Namespace DAL
    Partial Public Class AuxilioArredondamentosService

        Public Property TipoRegLOG_Amortizacoes As String

        ''' <summary>
        ''' Retorna Dictionary associando o PK_POCEAmortizacoes =>Mes
        ''' </summary>
        Private Function GetDcFkAmortizacoesMes(ByVal Ano As Integer) As Dictionary(Of Integer, Integer)

            Dim Result As New Dictionary(Of Integer, Integer)

            Dim strSQL As String = "SELECT DISTINCT " & DALContab.D_POCEAmortizacoes.Columns.Mes & "," & DALContab.D_POCEAmortizacoes.Columns.PK_POCEAmortizacoes & " "
            strSQL &= "FROM " & DALContab.Tables.D_POCEAmortizacoes & " "
            strSQL &= "WHERE " & DALContab.D_POCEAmortizacoes.Columns.Mes & " between 1 and 12 AND " & DALContab.D_POCEAmortizacoes.Columns.Ano & "=@Ano "

            Dim dtAmortizacoes As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano))

            For Each row As DataRow In dtAmortizacoes.Rows

                Dim Mes As Integer = row.Try(DALContab.D_POCEAmortizacoes.Columns.Mes, 0)
                Dim IdAmortizacao As Integer = row.Try(DALContab.D_POCEAmortizacoes.Columns.PK_POCEAmortizacoes, 0)

                If Not Result.ContainsKey(IdAmortizacao) Then
                    Result.Add(IdAmortizacao, Mes)
                End If

            Next

            Return Result

        End Function


        ''' <summary>
        ''' Acerta os lançamentos de analítica de vencimentos anulados, como Arredonda2CasasDecimaisAmortizacoesAnulados:
        ''' por carga horária e número de lançamento, débito e crédito têm de ter o mesmo total arredondado; os restantes são registados no LOG.
        ''' </summary>
        Private Sub Arredonda2CasasDecimaisVencimentosAnulados(AnoEconomico As Integer, UtilizadorLOG As String)

            Dim UtilSvc As New UtilService

            Dim DictVencimentos = GetLstLancAnulados_VencimentosParaAcertos(AnoEconomico)

            For Each KeyVal In DictVencimentos.Keys
                Dim FkCargaHorVenc = KeyVal.Item1

                Dim Linhas = DictVencimentos(KeyVal)
                Dim TotalDebito = UtilService.Arredonda(Linhas.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor)), 2)
                Dim TotalCredito = UtilService.Arredonda(Linhas.FindAll(Function(x) x.ValorNoCredito = True).Sum(Function(x) CDec(x.Valor)), 2)

                If Math.Abs(TotalDebito) <> Math.Abs(TotalCredito) Then
                    UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Vencimentos, FkCargaHorVenc.ToString, Nothing, UtilizadorLOG)
                    Continue For
                End If

                Dim SumDebito = Linhas.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor))
                If TotalDebito - SumDebito > 1 Then
                    UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Vencimentos, FkCargaHorVenc.ToString, Nothing, UtilizadorLOG)
                    Continue For
                End If

                Dim LstLancPocNormal = Linhas.FindAll(Function(x) Left(x.Conta, 1) <> "9")
                TrataCasasDecimaisLancamentosAmort(LstLancPocNormal, TotalDebito, False)

                Dim LstLancPocAnal = Linhas.FindAll(Function(x) Left(x.Conta, 1) = "9")
                TrataCasasDecimaisLancamentosAmort(LstLancPocAnal, TotalDebito, True)

                GravaValoresLancamentosPOC(AnoEconomico, Linhas, True, TipoRegisto.Vencimento)
            Next

        End Sub

        ''' <summary>
        ''' Lançamentos de analítica de vencimentos (ANALIVENC) anulados, agrupados por carga horária e número de lançamento
        ''' </summary>
        Private Function GetLstLancAnulados_VencimentosParaAcertos(ByVal AnoEconomico As Integer) As Dictionary(Of Tuple(Of Integer, Integer), List(Of DadosArredondamento))

            Dim TabM As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim strSQL As String
            strSQL = "SELECT " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                                TabM._NomeTabelaPCampos & "FK_POCECargaHorVenc, " &
                                TabM._NomeTabelaPCampos & "ContaPOC, " &
                                TabM._NomeTabelaPCampos & "NumeroLancamento, " &
                                "SUM(" & TabM._NomeTabelaPCampos & "ValorDebito -" & TabM._NomeTabelaPCampos & "ValorCredito ) AS Valor "
            strSQL &= "FROM " & TabM._NomeTabela & " INNER JOIN " & TabM._NomeTabela & " La "
            strSQL &= "ON La.AnulacaoDePK_LancamentoPOC = " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC "
            strSQL &= "WHERE " & TabM._NomeTabelaPCampos & "CodigoTipoLancamento = @CodigoTipoLancamento AND " & TabM._NomeTabelaPCampos & "FK_POCECargaHorVenc>0 "
            strSQL &= "AND " & TabM._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico "
            strSQL &= "GROUP BY " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                                TabM._NomeTabelaPCampos & "FK_POCECargaHorVenc, " &
                                TabM._NomeTabelaPCampos & "ContaPOC, " &
                                TabM._NomeTabelaPCampos & "NumeroLancamento "
            strSQL &= "ORDER BY " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC ASC , " &
                        TabM._NomeTabelaPCampos & "FK_POCECargaHorVenc "

            Dim dtLanc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("CodigoTipoLancamento", "ANALIVENC"))

            Dim Result As New Dictionary(Of Tuple(Of Integer, Integer), List(Of DadosArredondamento))

            For Each rowLanc As DataRow In dtLanc.Rows

                Dim RefLanc As Integer = rowLanc.Try("PK_LancamentoPOC", 0)
                Dim FkCargaHorVenc As Integer = rowLanc.Try("FK_POCECargaHorVenc", 0)
                If FkCargaHorVenc = 0 Then Continue For

                Dim Conta As String = rowLanc.Try(Of String)("ContaPOC", "")
                If Conta = "" Then Continue For

                Dim ValorLancamento As Double = rowLanc.Try(Of Double)("Valor", 0)
                Dim NLanc As Integer = rowLanc.Try("NumeroLancamento", 0)

                Dim tplChave As New Tuple(Of Integer, Integer)(FkCargaHorVenc, NLanc)
                If Not Result.ContainsKey(tplChave) Then
                    Result.Add(tplChave, New List(Of DadosArredondamento)())
                End If

                Dim NovoDadosArredondamentoLanc As New DadosArredondamento(RefLanc, 0, Conta, ValorLancamento, 0, NLanc, FkCargaHorVenc, 0, 0)
                NovoDadosArredondamentoLanc.ValorNoCredito = (ValorLancamento < 0)

                Result(tplChave).Add(NovoDadosArredondamentoLanc)

            Next

            Return Result

        End Function

        ''' <summary>
        ''' Não envia nada quando não há vencimentos por corrigir.
        ''' </summary>
        Public Sub EnviaEmail_VencimentosNaoCorrigidos(NIFEscola As String, UtilizadorLOG As String)

            Dim dt As DataTable = DALContab.DB.Select(DALContab.D_LOG.Columns.RegistoLOG).From(DALContab.D_LOG.Schema).Where(DALContab.D_LOG.Columns.TipoLOG).Like(TipoRegLOG_Vencimentos).And(DALContab.D_LOG.Columns.AnoEconomico).IsEqualTo(2017).ExecuteDataSet().Tables(0)

            Dim sb As New Text.StringBuilder
            For Each r As DataRow In dt.Rows
                Dim txt As String = r.Try(DALContab.D_LOG.Columns.RegistoLOG, "")
                If String.IsNullOrEmpty(txt) Then Continue For
                sb.AppendLine("Carga horária de vencimentos " & txt & ", não foi corrigida")
            Next
            Dim VencPorCorrigir As String = sb.ToString
            If VencPorCorrigir.Trim.Length <= 0 Then
                Exit Sub
            End If

            Dim service As New EscolaService
            Dim dadosEscola As DTODadosEscola = service.GetValoresDTODadosEscola(1, UtilizadorLOG)

            Dim Mail_ As New InovarServices.GLOBAL_.EmailService
            Dim Conf As New InovarDal.DALENSINOBASICO.Configuracao(1)

            Dim subjectStr As String = "Lista de vencimentos que não foi feita correção de cêntimos no ano 2017"
            Dim bodystr As String = "Na Escola " & dadosEscola.NomeEscola & ", NIF " & dadosEscola.NIF & ", o auxilio de correção de cêntimos, não conseguiu retificar os seguintes vencimentos:<br />" & VencPorCorrigir
            bodystr = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dadosEscola.NomeEscola, CStr(dadosEscola.NIF), bodystr, My.Application.Info.Version.Revision)

            Mail_.Send(Conf.Smtp, Conf.LoginSMTP, Conf.PasswSMTP, Conf.PortaSMTP, Conf.SMTPEnableSSL, subjectStr, bodystr, {"geral@suporte.example"}, {Nothing})

        End Sub

    End Class
End Namespace
