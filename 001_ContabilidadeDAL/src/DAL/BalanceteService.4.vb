' Builds the Portuguese text blocks for a monthly minutes document and one payroll total, for a
' given school, economic year and month. Each text method gathers records from an accounting or
' payroll service, or from a SQL query on the Pessoal database. It then formats one line per
' record and joins the lines with vbNewLine, so an empty source yields an empty string. The
' methods share no state and need no call order. Each Pessoal query is a SubSonic select with
' joins, with its WHERE clause added as raw text and @AnoEconomico and @Mes passed as parameters.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices.DALDTOs
Imports InovarServices.DALDTOsPESSOAL
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Namespace DAL
Partial Public Class BalanceteService

    ''' <summary>
    ''' Adds up the discount totals of several payroll sheets for the same month and fund, so the
    ''' caller gets one number instead of per-sheet values.
    ''' </summary>
    Private Function GetValoresFolhasVencPessoalParaAta(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal mes As Integer, ByVal ff As Integer) As Double
        Dim lst As New List(Of Integer)
        lst.Add(mes)
        ' Month codes come from joining the digit m to the month, then converting to an integer.
        ' For mes=3 the list is 3, 23, 33, 43, 53, and for mes=12 it is 12, 212, 312, 412, 512.
        For m = 2 To 5
            lst.Add(CType(m & mes, Integer))
        Next

        Dim folh_venc As New InovarServices.Pessoal.UtilVencimentosFolhas()
        Dim vlrsPessoal As Double = 0
        For Each Lm As Integer In lst
            Dim Folha As DTOFolhaVencimentos = folh_venc.DaDadosFolhaVencimentos(idEscola, anoEconomico, Lm, ff, True, False, False, True)
            ' A code with no sheet adds nothing, so a month with no sheets returns 0.
            If Folha Is Nothing Then Continue For
            Dim FolhaDesc As List(Of DTOFolhaVencimentosDescontos) = folh_venc.CalculaFolhasVencimentosDescontos(idEscola, anoEconomico, Lm, ff, True, False, False, Folha)
            ' Each sheet's discount sum is rounded to two decimals before it is added. The running
            ' total is not rounded again.
            vlrsPessoal += UtilService.Arredonda(FolhaDesc.Sum(Function(x) x.Total_Descontos), 2)
        Next
        Return vlrsPessoal
    End Function

    Private Function GetTextoAta_Contratos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal UsaASE As Boolean) As String
        Dim c As New ContratacaoPublicaService
        ' Contracts are fetched with the first day of the month as the reference date, and all
        ' contract line types are requested.
        Dim contratos As List(Of DTOContratacaoPublica) = c.GetLstContratos(New Date(AnoEconomico, Mes, 1), Nothing, IdEscola, UsaASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)
        'Filtrar os contratos do POC a zeros (os que estão a zeros, a partir do SICC)
        contratos.RemoveAll(Function(x) x.PartidasPOC.Sum(Function(z) z.movimento) = 0)

        Dim lstLines As List(Of String) = New List(Of String)
        Dim firstLine As String
        For Each dtoContrato As DTOContratacaoPublica In contratos
            firstLine = "- Procedimento número {0} para aquisição de {1} à entidade {2} no valor de {3}, tendo sido efetuado um procedimento para {4} por {5}."

            ' Placeholders follow the argument order. The contract value uses the "n" format of
            ' the current culture.
            firstLine = firstLine.FormatWith(dtoContrato.NumProcedimento, dtoContrato.NomeObjecto, dtoContrato.Entidade, dtoContrato.ValorContrato.ToString("n"), dtoContrato.TipoContrato, dtoContrato.TipoProcedimento)
            lstLines.Add(firstLine)
        Next
        Return String.Join(vbNewLine, lstLines)
    End Function

    ''' <summary>
    ''' Writes, for each bank deposit account, its final balance, the transit additions and
    ''' subtractions, and the resulting book balance. It ends with a single total of transit
    ''' movements.
    ''' </summary>
    Private Function GetTextoAta_ReconciliacaoBancaria(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal lstDifs As List(Of DTODiferenca)) As String

        Dim u As New UtilService
        Dim r As New RecBancService
        Dim idreconc As Integer = r.GetPKReconciliacaoBancaria(IdEscola, AnoEconomico, Mes)
        Dim ldeps As List(Of DTODeposito) = r.GetListaDepositos(idreconc, AnoEconomico, Mes)
        Dim difsUsar As New List(Of DTODiferenca)
        ' dMesSel is the first day of the month after the selected one; for Mes=3 of 2024 it is 1
        ' April 2024. Both the difference filter and the movement filter compare against it.
        Dim dMesSel As Date = DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, Mes, 1))
        'O ou são não anuladas ou são anuladas tem que ter data de anulação mês seleccionado ou mais
        For Each df In lstDifs
            ' Differences with no parseable annulment date are always kept. Those annulled before
            ' dMesSel are dropped, so only annulments dated on or after it survive.
            If IsDate(df.DataAnulacao) Then
                If (UtilService.CDateMinha(df.DataAnulacao).Date < dMesSel.Date) Then
                    Continue For
                End If
            End If
            difsUsar.Add(df)
        Next
        Dim lstLines As List(Of String) = New List(Of String)

        ' Collects, across all accounts, only the difference part of each account's net transit
        ' amount. Folha/Cofre movements are added separately at the end.
        Dim green As Double = 0

        Dim movsFC As List(Of DTOMovRecBank) = r.GetListaMovimentosFolhaCofre(Mes, AnoEconomico, IdEscola, True)
        Dim totdeb As Double = 0
        Dim totcred As Double = 0
        Dim lstMovsUsar As New List(Of DTOMovRecBank)
        For Each m As DTOMovRecBank In movsFC
            ' A date string shorter than five characters after trimming counts as undated. Such a
            ' movement is always counted and kept, whatever the month.
            If Trim(m.DataMov).Length < 5 Then
                totcred += m.Credito
                totdeb += m.Debito
                lstMovsUsar.Add(m)
                Continue For
            End If

            ' Dated movements before dMesSel are skipped. Kept movements add to totcred and totdeb
            ' regardless of their account.
            Dim dataMov = UtilService.CDateMinha(m.DataMov)
            'Não teria data de mov a não ser para início de programa
            'Inclui os movimentos do programa (que têm a data a 'dia 1' para ficarem no topo)
            If dataMov < dMesSel Then
                Continue For
            End If
            totcred += m.Credito
            totdeb += m.Debito
            lstMovsUsar.Add(m)
        Next
        ' Deposits and differences are matched by their _ContaPOC value, so a movement or
        ' difference whose account has no deposit shows in no per-account line.
        For Each dep As DTODeposito In ldeps
            'Existência de movs trânsito (com ou sem ant inan)
            'Saldo contab inicial de cada cta
            Dim contaPOC As String = dep._ContaPOC
            Dim firstLine As String

            firstLine = "- Conta n.º {0} com saldo final de ({1}€) {2}."
            firstLine = firstLine.FormatWith(dep.Deposito, dep.Valor.ToString("n"), u.PorExtensoEuros(dep.Valor))
            lstLines.Add(firstLine)

            Dim diffsConta As List(Of DTODiferenca)
            Dim movsConta As List(Of DTOMovRecBank)
            diffsConta = difsUsar.FindAll(Function(x) x._ContaPOC = contaPOC)
            movsConta = lstMovsUsar.FindAll(Function(x) x._ContaPOC = contaPOC)
            ' Additions are the account's movement credits plus its "+" differences. For example,
            ' credits of 100 and "+" differences of 20 give 120.
            Dim totmovsClasse2 As Double = UtilService.Arredonda(movsConta.FindAll(Function(x) x.Credito <> 0).Sum(Function(x) x.Credito), 2)
            Dim totDifsandCred As Double = UtilService.Arredonda(diffsConta.FindAll(Function(x) x.Tipo = "+").Sum(Function(x) x.Valor), 2)
            Dim totAdicao As Double = UtilService.Arredonda(totDifsandCred + totmovsClasse2, 2)
            firstLine = "Operações em trânsito a adicionar de ({0}€) {1}"
            firstLine = firstLine.FormatWith(totAdicao.ToString("n"), u.PorExtensoEuros(totAdicao))
            lstLines.Add(firstLine)

            ' Subtractions mirror the additions, using movement debits and "-" differences. For
            ' example, debits of 30 and "-" differences of 20 give 50.
            Dim totmovsClasse3 As Double = UtilService.Arredonda(movsConta.FindAll(Function(x) x.Debito <> 0).Sum(Function(x) x.Debito), 2)
            Dim totDifsandDeb As Double = UtilService.Arredonda(diffsConta.FindAll(Function(x) x.Tipo = "-").Sum(Function(x) x.Valor), 2)
            Dim totSubstracao As Double = UtilService.Arredonda(totDifsandDeb + totmovsClasse3, 2)
            firstLine = "Operações em trânsito a subtrair de ({0}€) {1}"
            firstLine = firstLine.FormatWith(totSubstracao.ToString("n"), u.PorExtensoEuros(totSubstracao))
            lstLines.Add(firstLine)

            ' totverde leaves out movements. With the numbers above it is 20 - 20 = 0, and only
            ' this value goes into green.
            Dim totverde As Double = UtilService.Arredonda(totDifsandCred - totDifsandDeb, 2)
            Dim totclasse2_3 As Double = UtilService.Arredonda(totAdicao - totSubstracao, 2)
            ' Book balance is the deposit value plus additions minus subtractions, for example
            ' 1000 + 120 - 50 = 1070.
            Dim saldofinal As Double = UtilService.Arredonda(dep.Valor + totclasse2_3, 2)
            firstLine = "Saldo contabilístico final de ({0}€) {1}"
            firstLine = firstLine.FormatWith(saldofinal.ToString("n"), u.PorExtensoEuros(saldofinal))
            lstLines.Add(firstLine)
            green += totverde
        Next
        'Folha/Cofre
        lstLines.Add("")
        ' This total uses every kept movement, including those matching no deposit. With green 5,
        ' totcred 100 and totdeb 30, b is 5 + 70 = 75.
        Dim totClasse2_3_FolhaCofre As Double = UtilService.Arredonda(totcred - totdeb, 2)
        Dim b As Double = UtilService.Arredonda(green + totClasse2_3_FolhaCofre, 2)

        Dim fc As String = "O total de movimentos em trânsito é de ({0}€) {1}"
        fc = fc.FormatWith(b.ToString("n"), u.PorExtensoEuros(b))
        lstLines.Add(fc)

        Return String.Join(vbNewLine, lstLines)

    End Function

    ''' <summary>
    ''' One line per charge in list order. The process number is shown only when the charge's
    ''' supplier key exists in DcPessoal; otherwise only the name and the amount with tax are
    ''' written.
    ''' </summary>
    Private Function GetTextoAta_PagamentosSubsidioTransporte(ByVal LstEnc As List(Of DTOEncargo), ByVal DcPessoal As Dictionary(Of Integer, DTOListaPessoal)) As String

        Dim lstLines As New List(Of String)
        For Each encargo As DTOEncargo In LstEnc
            If DcPessoal.ContainsKey(encargo.FK_PessoalFornecedor) Then
                Dim numProc = DcPessoal(encargo.FK_PessoalFornecedor).NumProcesso
                lstLines.Add("- Processo nº " & numProc & ", nome: " & encargo.Nome_Fornecedor & "; foi pago o montante de " & encargo.Valor_TotalComIva.ToString("n") & "€")
            Else
                lstLines.Add("- Nome: " & encargo.Nome_Fornecedor & "; foi pago o montante de " & encargo.Valor_TotalComIva.ToString("n") & "€")
            End If
        Next
        Return String.Join(vbNewLine, lstLines)
    End Function

    Private Function GetTextoAta_PagamentosAjudasDeCusto(ByVal AnoEconomico As Integer, ByVal Mes As Integer) As String
        ' Sums the abono values per person for the month. The GROUP BY on name and process number
        ' gives one row, and so one line, per person.
        Dim query As String = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.NomeColumn.QualifiedName,
                                                     DALPESSOAL.Pessoal.NumprocColumn.QualifiedName,
                                                     "SUM(" & DALPESSOAL.VencimentosAbono.ValorColumn.QualifiedName & ") AS Valor") _
            .From(DALPESSOAL.Vencimento.Schema) _
            .InnerJoin(DALPESSOAL.VencimentosAbono.Fk_VencimentoColumn, DALPESSOAL.Vencimento.Pk_VencimentoColumn) _
            .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn, DALPESSOAL.VencimentosAbono.Fk_AbonoColumn) _
            .InnerJoin(DALPESSOAL.Pessoal.Pk_PessoalColumn, DALPESSOAL.Vencimento.Fk_PessoalColumn) _
            .BuildSqlStatement()

        ' Rows with a zero abono value are excluded before summing, so they cannot create a line
        ' on their own.
        query &= "WHERE " & DALPESSOAL.Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & DALPESSOAL.Vencimento.MesColumn.QualifiedName & "=@Mes " _
            & "AND " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & " IN(36,37) " _
            & "AND " & DALPESSOAL.VencimentosAbono.ValorColumn.QualifiedName & "<>0 " _
            & "GROUP BY " & DALPESSOAL.Pessoal.NomeColumn.QualifiedName & "," & DALPESSOAL.Pessoal.NumprocColumn.QualifiedName

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, query,
            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
            SQL.Parameter(Of Integer)("Mes", Mes))

        Dim lstLines As New List(Of String)
        For Each row As DataRow In dt.Rows
            ' Try falls back to 0 or an empty string when a column is null or missing, so a row is
            ' never skipped here.
            Dim valor = row.Try(Of Double)(DALPESSOAL.VencimentosAbono.Columns.Valor, 0)
            Dim numproc = row.Try(Of Integer)(DALPESSOAL.Pessoal.Columns.Numproc, 0)
            Dim nome = row.Try(Of String)(DALPESSOAL.Pessoal.Columns.Nome, "")

            lstLines.Add("- Processo nº " & numproc & ", nome: " & nome & "; foi pago o montante de " & valor.ToString("n") & "€")
        Next

        Return String.Join(vbNewLine, lstLines)
    End Function

    ''' <summary>
    ''' Lists employees from the progression candidates who have a progression abono this month but
    ''' had none the month before.
    ''' </summary>
    Private Function GetTextoAta_AltObrigatoriaPosRemuneratorio(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer) As String
        Dim prgcService As New InovarServices.Pessoal.ProgressaoCarreiraService()
        ' Candidates are fetched for the whole year; the monthly queries below decide which of
        ' them appear.
        Dim nao As List(Of DTOPessoalProgressaoCarreira) = prgcService.GetFuncionariosParaProgressao(IdEscola, AnoEconomico)

        Dim query = DALPESSOAL.DB.Select("DISTINCT " & DALPESSOAL.Pessoal.Columns.Pk_Pessoal) _
            .From(DALPESSOAL.Vencimento.Schema) _
            .InnerJoin(DALPESSOAL.VencimentosAbono.Fk_VencimentoColumn, DALPESSOAL.Vencimento.Pk_VencimentoColumn) _
            .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn, DALPESSOAL.VencimentosAbono.Fk_AbonoColumn) _
            .InnerJoin(DALPESSOAL.Pessoal.Pk_PessoalColumn, DALPESSOAL.Vencimento.Fk_PessoalColumn) _
            .BuildSqlStatement()

        query &= "WHERE " & DALPESSOAL.Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & DALPESSOAL.Vencimento.MesColumn.QualifiedName & "=@Mes "
        ' The abono rubric is chosen by period. From July 2025 onward it is matched by designation
        ' prefix, and before that by TipoAbono 21. So 2025/6 uses TipoAbono and 2025/7 uses the
        ' designation.
        If (AnoEconomico > 2025 OrElse (AnoEconomico = 2025 AndAlso Mes >= 7)) Then
            query &= "AND " & DALPESSOAL.TabelaRubrica.DesignacaoColumn.QualifiedName & " LIKE 'progressões pessoal%' "
        Else
            query &= "AND " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & "=21 "
        End If
        query &= "AND " & DALPESSOAL.VencimentosAbono.ValorColumn.QualifiedName & "<>0 "

        '-- Busca as SE deste mês --

        Dim dtMes = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, query,
            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
            SQL.Parameter(Of Integer)("Mes", Mes))

        ' Holds the employees found in the previous month. It stays empty in January, or when the
        ' previous month has no rows, and then every current-month employee passes the filter.
        Dim setMes As New HashSet(Of Integer)

        '-- Se não for janeiro, busca as SE do mês anterior --

        If (Mes > 1) Then
            query = DALPESSOAL.DB.Select("DISTINCT " & DALPESSOAL.Pessoal.Columns.Pk_Pessoal) _
            .From(DALPESSOAL.Vencimento.Schema) _
            .InnerJoin(DALPESSOAL.VencimentosAbono.Fk_VencimentoColumn, DALPESSOAL.Vencimento.Pk_VencimentoColumn) _
            .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn, DALPESSOAL.VencimentosAbono.Fk_AbonoColumn) _
            .InnerJoin(DALPESSOAL.Pessoal.Pk_PessoalColumn, DALPESSOAL.Vencimento.Fk_PessoalColumn) _
            .BuildSqlStatement()

            query &= "WHERE " & DALPESSOAL.Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & DALPESSOAL.Vencimento.MesColumn.QualifiedName & "=@Mes "
            ' The period switch is tested against the previous month. For 2025 with Mes=8 the
            ' previous month 7 uses the designation, while with Mes=7 the previous month 6 uses
            ' TipoAbono.
            If (AnoEconomico > 2025 OrElse (AnoEconomico = 2025 AndAlso (Mes - 1) >= 7)) Then
                query &= "AND " & DALPESSOAL.TabelaRubrica.DesignacaoColumn.QualifiedName & " LIKE 'progressões pessoal%' "
            Else
                query &= "AND " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & "=21 "
            End If
            query &= "AND " & DALPESSOAL.VencimentosAbono.ValorColumn.QualifiedName & "<>0 "

            Dim dtMesAnterior = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, query,
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("Mes", Mes - 1))

            If (dtMesAnterior.Rows.Count > 0) Then
                ' The set is replaced, not merged, with the previous month's employee keys.
                setMes = New HashSet(Of Integer)(dtMesAnterior.ColumnAsList(Of Integer)(DALPESSOAL.Pessoal.Columns.Pk_Pessoal))
            End If

        End If

        '-- Cria um conjunto de funcionários apenas com SE do mês actual --

        Dim setNao As New HashSet(Of Integer)
        ' A row whose key cannot be read becomes 0. It is kept unless 0 is also in setMes.
        For Each row As DataRow In dtMes.Rows
            Dim fkPessoal = row.Try(Of Integer)(DALPESSOAL.Pessoal.Columns.Pk_Pessoal, 0)

            '-- Se o funcionário não tiver SE no mês anterior --

            If setMes.Contains(fkPessoal) Then Continue For

            '-- Se não estiver já (pode ter mais do que uma SE neste mês) --
            If (Not setNao.Contains(fkPessoal)) Then
                '-- Adiciona ao conjunto dos funcionários deste mês e sem SE no anterior --
                setNao.Add(fkPessoal)
            End If
        Next

        Dim lstLines As New List(Of String)

        ' Output keeps the order of the candidate list. Candidates absent from setNao are dropped,
        ' and so are employees in setNao who are not candidates.
        For Each progresso As DTOPessoalProgressaoCarreira In nao
            '-- Só inclui os nao que têm SE deste mês e não no mês anterior --
            If (Not setNao.Contains(progresso._FKPessoal)) Then Continue For

            Dim firstLine As String = "- Processo n.º {0} nome: {1}  com a situação anterior de se encontrar posicionado no índice {2} com vencimento base {3}€, tendo progredido em {4} para o índice {5} e vencimento base {6}€. "
            ' The progression date is the new step date when one is set; otherwise it is the
            ' current step date.
            firstLine = firstLine.FormatWith(progresso._NumProcesso, progresso._Nome, progresso._IndiceAtual, progresso._VencimentoBaseAtual.ToString("n"), If(String.IsNullOrEmpty(progresso._NovaDataEscalao), progresso._DataEscalaoAtual, progresso._NovaDataEscalao), progresso._NovoIndice, progresso._NovoVencimentoBase.ToString("n"))
            lstLines.Add(firstLine)
        Next
        Return String.Join(vbNewLine, lstLines)
    End Function

    ''' <summary>
    ''' Lists employees with a TipoAbono 8 abono this month and a recorded cessation date. There is
    ''' no DISTINCT or grouping, so each matching abono row gives its own line.
    ''' </summary>
    Private Function GetTextoAta_CessacaoContratoTrabalho(ByVal AnoEconomico As Integer, ByVal Mes As Integer) As String
        Dim query As String = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.NomeColumn.QualifiedName,
                                                   DALPESSOAL.Pessoal.NumprocColumn.QualifiedName,
                                                   DALPESSOAL.Pessoal.DataCessacaoFuncaoColumn.QualifiedName) _
            .From(DALPESSOAL.Vencimento.Schema) _
            .InnerJoin(DALPESSOAL.VencimentosAbono.Fk_VencimentoColumn, DALPESSOAL.Vencimento.Pk_VencimentoColumn) _
            .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn, DALPESSOAL.VencimentosAbono.Fk_AbonoColumn) _
            .InnerJoin(DALPESSOAL.Pessoal.Pk_PessoalColumn, DALPESSOAL.Vencimento.Fk_PessoalColumn) _
            .BuildSqlStatement()

        query &= "WHERE " & DALPESSOAL.Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & DALPESSOAL.Vencimento.MesColumn.QualifiedName & "=@Mes " _
            & "AND " & DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName & "=8 " _
            & "AND " & DALPESSOAL.VencimentosAbono.ValorColumn.QualifiedName & "<>0"

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, query,
            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
            SQL.Parameter(Of Integer)("Mes", Mes))
        Dim lstLines As New List(Of String)
        For Each row As DataRow In dt.Rows
            ' A null or unreadable cessation date falls back to Nothing, which is the default Date
            ' value. The next check then skips that row.
            Dim dataCestacao = row.Try(Of Date)(DALPESSOAL.Pessoal.Columns.DataCessacaoFuncao, Nothing)

            If (dataCestacao = Nothing) Then Continue For

            Dim numproc = row.Try(Of Integer)(DALPESSOAL.Pessoal.Columns.Numproc, 0)
            Dim nome = row.Try(Of String)(DALPESSOAL.Pessoal.Columns.Nome, "")

            Dim firstLine As String = "- Processo nº {0}, nome: {1}; em {2}"
            ' The date is written as day-month-year with dashes, for example 05-03-2024.
            firstLine = firstLine.FormatWith(numproc, nome, dataCestacao.ToString("dd-MM-yyyy"))
            lstLines.Add(firstLine)
        Next

        Return String.Join(vbNewLine, lstLines)
    End Function

End Class
End Namespace
