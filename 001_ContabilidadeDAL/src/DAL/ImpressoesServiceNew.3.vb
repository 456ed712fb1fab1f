' Builds two report DataTables for the accounting module. ImprimeMapaC044c compares the
' funds-requisition values of one month with that month's payroll sheets, per payroll rubrica and
' per activity. It hands the per-activity detail rows to PreenchelinhasC044c, which appends them
' to the same DataTable it receives, and then adds one cumulative row per rubrica covering the
' earlier months. ImprimirMapaPOCE031 returns uncollected-revenue totals per client and funding
' source, and from 2016 onward also adds school-level totals taken from revenue guides. Both read
' data through MilaLia.Core.SQL.Q, using the Pessoal or the Contabilidade connection.
Imports InovarServices.GalmelioService
Imports InovarServices
Imports InovarServices.Pessoal
Imports InovarServices.DALDTOs
Imports ContabilidadeDAL.DAL.UtilService
Imports MilaLia.Core.Enums
Imports SubSonic
Imports SubSonic.Extensions
Imports InovarDal
Imports InovarDal.DALPESSOAL
Imports InovarDal.PessoalIntegration
Imports InovarServices.GalmelioServicePessoal
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.DAL.TabelasService
Imports ContabilidadeDAL.DAL.NT

Namespace DAL
    Partial Public Class ImpressoesServiceNew

#Region "C - Contabilidade"

        Public Function ImprimeMapaC044c(ByVal FF As Integer, ByVal Ano As Integer, ByVal Mes As Integer, FKRubrica As Integer) As DataTable

            ' Column order matters, because every DT.Rows.Add below passes its values by position
            ' in exactly this order. Adding, removing or reordering a column shifts every row
            ' written by ImprimeMapaC044c and by PreenchelinhasC044c.
            Dim DT As New DataTable
            DT.Columns.Add("CampoExtra3", GetType(Double))
            DT.Columns.Add("CampoExtra4", GetType(Double))
            DT.Columns.Add("Classificacao", GetType(String))
            DT.Columns.Add("Dia", GetType(Integer))
            DT.Columns.Add("Descricao", GetType(String))
            DT.Columns.Add("RDF", GetType(String))
            DT.Columns.Add("Valor", GetType(Double))
            DT.Columns.Add("DataPagamento", GetType(String))
            DT.Columns.Add("CampoExtra5", GetType(Double))
            DT.AcceptChanges()

            ' Each month is represented by four codes, built by string concatenation: the month
            ' itself and the month prefixed with 2, 3 and 4. For Mes = 3 this gives {3, 23, 33,
            ' 43}, and for Mes = 11 it gives {11, 211, 311, 411}.
            Dim LMes = {Mes, CInt("2" & Mes), CInt("3" & Mes), CInt("4" & Mes)}.ToList

            ' Builds the same four codes for every month from 1 up to Mes, so Mes = 2 yields {1,
            ' 21, 31, 41, 2, 22, 32, 42}. This cumulative list drives both the payroll query and
            ' the requisition loop, while LMes alone marks the current month.
            Dim LMesAteAgora As New List(Of Integer)
            For i As Integer = 1 To Mes
                LMesAteAgora.Add(i)
                LMesAteAgora.Add(CInt("2" & i))
                LMesAteAgora.Add(CInt("3" & i))
                LMesAteAgora.Add(CInt("4" & i))
            Next
            Dim INAteAgora As String = UtilService.BuildIN(LMesAteAgora, "")


            Dim SQLFolhas As String = "SELECT " &
                    FolhasVencimento.MesColumn.QualifiedName & ", " &
                    FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName & ", " &
                    FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn.QualifiedName & ", "
            SQLFolhas &= FolhasVencimentosDescricaoRubrica.DescricaoColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricaoRubrica.Activ190ValorColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricaoRubrica.Activ191ValorColumn.QualifiedName & ", "
            SQLFolhas &= FolhasVencimentosDescricaoRubrica.Activ192ValorColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricaoRubrica.Activ197ValorColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricaoRubrica.Activ198ValorColumn.QualifiedName & ", "
            SQLFolhas &= FolhasVencimentosDescricaoRubrica.Activ199ValorColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricaoRubrica.Activ957ValorColumn.QualifiedName & ", " &
                        FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName & " "
            SQLFolhas &= "FROM " & DALPESSOAL.Tables.FolhasVencimento & " INNER JOIN "
            SQLFolhas &= DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " &
                         FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = " &
                         FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " INNER JOIN "
            SQLFolhas &= DALPESSOAL.Tables.FolhasVencimentosDescricaoRubrica & " ON "
            SQLFolhas &= FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " = " &
                         FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName & " "

            ' FF and Ano are bound as parameters, but the list of month codes is written into the
            ' SQL text.
            SQLFolhas &= "WHERE (" & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" &
                        FolhasVencimento.AnoColumn.QualifiedName & " = @Ano) AND (" &
                        FolhasVencimento.MesColumn.QualifiedName & " IN " & INAteAgora & ") "

            ' A rubrica of 0 means no filter. Otherwise the integer is concatenated into the SQL,
            ' and the same filter is applied to the requisitions below, so both sources stay
            ' restricted to that one rubrica.
            If FKRubrica <> 0 Then SQLFolhas &= "AND (" & FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn.QualifiedName & " = " & FKRubrica & ") "

            ' DTFolhas holds payroll lines for every month up to Mes. Later steps split it into
            ' the current month (codes in LMes) and earlier months, using DataTable.Select and
            ' LMes.Contains.
            Dim DTFolhas As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, SQLFolhas, MilaLia.Core.SQL.Parameter("FF", FF), MilaLia.Core.SQL.Parameter("Ano", Ano))



            Dim SVOD As New InovarServices.Pessoal.RequisicaoFundosService

            Dim LDadosRQF As New List(Of DTORequisicaoFundos)

            ' One requisition is fetched for each code in LMesAteAgora, including prefixed codes
            ' such as 23, so LDadosRQF ends up with four entries per month.
            For Each MesReq As Integer In LMesAteAgora
                Dim RQ = SVOD.DaDadosRequisicaoFundos(1, Ano, MesReq, FF, True, "", 0)
                If FKRubrica <> 0 Then
                    ' Replaces the rubrica list of the returned requisition, so that every later
                    ' sum sees only the requested rubrica.
                    RQ.ReqFundos_Rubricas = RQ.ReqFundos_Rubricas.FindAll(Function(x) x.FK_Rubrica = FKRubrica)
                End If
                LDadosRQF.Add(RQ)
            Next

            ' Maps each rubrica key to the label printed in Classificacao. ContainsKey guards
            ' every Add, so the first label seen for a key wins and payroll descriptions take
            ' precedence over requisition abbreviations.
            Dim DicRubricas As New Dictionary(Of Integer, String)

            ' 1) Vamos ler as rubricas que estão no Pessoal para estes meses
            For Each Linha As DataRow In DTFolhas.Select("Mes IN " & UtilService.BuildIN(LMes, "") & "", "Descricao ASC")
                Dim PK_Rubrica As Integer = Linha.Try("Fk_Rubrica", 0)
                If DicRubricas.ContainsKey(PK_Rubrica) = False Then DicRubricas.Add(PK_Rubrica, Linha.Try("Descricao", ""))
            Next
            ' 2) Vamos ler as rubricas que poderão existir no Histórico que não estão no Pessoal para estes meses
            Dim LReqsMes As List(Of DTORequisicaoFundos) = LDadosRQF.FindAll(Function(x) LMes.Contains(x.Mes))
            ' Only requisitions for the current month's codes add further rubricas. A rubrica that
            ' appears only in earlier months gets no rows at all.
            For Each Reqs In LReqsMes
                For Each Rubrica In Reqs.ReqFundos_Rubricas.OrderBy(Function(x) x.Sigla_Rubrica)
                    If DicRubricas.ContainsKey(Rubrica.FK_Rubrica) = False Then DicRubricas.Add(Rubrica.FK_Rubrica, Rubrica.Sigla_Rubrica)
                Next
            Next


            ' 2) Vamos ver se nessas rubricas de Requisição existem rubricas descobertas em qualquer mês no Pessoal.
            For Each PK_Rubrica As Integer In DicRubricas.Keys

                ' These are per-activity requisition totals for the current month, summed over its
                ' four month codes. Each one is passed to PreenchelinhasC044c as ValorReq.
                Dim Act190HST As Double = 0
                Dim Act191HST As Double = 0
                Dim Act192HST As Double = 0
                Dim Act197HST As Double = 0
                Dim Act198HST As Double = 0
                Dim Act199HST As Double = 0
                Dim Act957HST As Double = 0

                ' Em vez de irmos ao histórico, devemos ir à Requisição por razões que em 2019 isso já não é verdadeiro

                Dim QueryRubricas As IEnumerable(Of DTORequisicaoFundos.Rubrica) = LReqsMes.SelectMany(Function(x) x.ReqFundos_Rubricas).Where(Function(x) x.FK_Rubrica = PK_Rubrica)
                For Each Rubrica In QueryRubricas
                    Act190HST += Rubrica.Valor_Activ190
                    Act191HST += Rubrica.Valor_Activ191
                    Act192HST += Rubrica.Valor_Activ192
                    Act197HST += Rubrica.Valor_Activ197
                    Act198HST += Rubrica.Valor_Activ198
                    Act199HST += Rubrica.Valor_Activ199
                    Act957HST += Rubrica.Valor_Activ957
                Next


                Dim TOTALHist As Double = 0
                ' Requisition total for earlier months only (codes not in LMes), with all seven
                ' activities summed into a single figure.
                QueryRubricas = LDadosRQF.FindAll(Function(x) Not LMes.Contains(x.Mes)).SelectMany(Function(x) x.ReqFundos_Rubricas).Where(Function(x) x.FK_Rubrica = PK_Rubrica)
                For Each Rubrica In QueryRubricas
                    TOTALHist += Rubrica.Valor_Activ190 + Rubrica.Valor_Activ191 + Rubrica.Valor_Activ192 + Rubrica.Valor_Activ197 + Rubrica.Valor_Activ198 + Rubrica.Valor_Activ199 + Rubrica.Valor_Activ957
                Next


                Dim TOTALPessoal As Double = 0
                'Vamos buscar a rubrica para somar
                For Each Linha As DataRow In DTFolhas.Select("FK_Rubrica = " & PK_Rubrica & "")
                    ' Current-month lines are skipped here because PreenchelinhasC044c details
                    ' them per activity; only earlier months feed TOTALPessoal.
                    If LMes.Contains(Linha.Try("Mes", 0)) Then
                    Else
                        TOTALPessoal += Linha.Try("Activ190Valor", 0.0) + Linha.Try("Activ191Valor", 0.0) + Linha.Try("Activ192Valor", 0.0) + Linha.Try("Activ197Valor", 0.0) + Linha.Try("Activ198Valor", 0.0) + Linha.Try("Activ199Valor", 0.0) + Linha.Try("Activ957Valor", 0.0)
                    End If
                Next


                ' Seven calls, one per activity column, each appending zero or more detail rows to
                ' DT for this rubrica. The order of the calls fixes the order of activities in the
                ' output. The string returned by GetAtividadeCorreta is converted with CInt and
                ' written to CampoExtra3.
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ190Valor", GetAtividadeCorreta(Ano, "190"), Act190HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ191Valor", GetAtividadeCorreta(Ano, "191"), Act191HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ192Valor", GetAtividadeCorreta(Ano, "192"), Act192HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ197Valor", GetAtividadeCorreta(Ano, "197"), Act197HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ198Valor", GetAtividadeCorreta(Ano, "198"), Act198HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ199Valor", GetAtividadeCorreta(Ano, "199"), Act199HST, DicRubricas.Item(PK_Rubrica))
                PreenchelinhasC044c(DT, LMes, DTFolhas, PK_Rubrica, "Activ957Valor", GetAtividadeCorreta(Ano, "957"), Act957HST, DicRubricas.Item(PK_Rubrica))

                ' Cumulative row, marked "AC" in RDF. CampoExtra4 gets the earlier-month
                ' requisitions, Valor the earlier-month payroll, and CampoExtra5 their difference.
                ' With TOTALHist 1000 and TOTALPessoal 950, CampoExtra5 is 50.
                DT.Rows.Add(0, UtilService.Arredonda(TOTALHist, 2), DicRubricas.Item(PK_Rubrica), 0, "", "AC", UtilService.Arredonda(TOTALPessoal, 2), "", UtilService.Arredonda(TOTALHist - TOTALPessoal, 2))

            Next


            Return DT

        End Function


        ''' <summary>
        ''' Appends the rows for one rubrica and one activity column. The first row carries the
        ''' activity code, ValorReq and a 1 in Dia; later rows carry zeros in those columns. The
        ''' requisition-minus-payroll difference appears only once, on the last row.
        ''' </summary>
        Private Sub PreenchelinhasC044c(ByVal DT As DataTable, ByVal LMes As List(Of Integer), ByVal DTFolhas As DataTable, ByVal FKRubrica As Integer, ByVal ColunaPesquisa As String, ByVal Ativ As String, ByVal ValorReq As Double, ByVal DescrRubricaRequisicao As String)

            Dim N As Integer = 1
            Dim Total As Double = 0

            ' Only current-month payroll lines with a non-zero value in the chosen activity column
            ' count. ColunaPesquisa is inserted as a column name, so it must match a column of
            ' DTFolhas.
            Dim QueryP As DataRow() = DTFolhas.Select("Mes In " & UtilService.BuildIN(LMes, "") & " And FK_Rubrica = " & FKRubrica & " And " & ColunaPesquisa & " <> 0")


            ' When there are no payroll lines, a requisition-only row is written, unless ValorReq
            ' is 0, in which case this activity produces no row.
            If QueryP.Count = 0 Then
                If ValorReq = 0 Then Exit Sub
                ' In this case CampoExtra5 is left at 0 rather than ValorReq, and Valor is 0
                ' because there is no payroll value.
                DT.Rows.Add(CInt(Ativ), UtilService.Arredonda(ValorReq, 2), DescrRubricaRequisicao, 1, "", "", 0, "", 0)
                Exit Sub
            End If

            For Each LinhaFolha In QueryP
                Dim ValorFolha As Double = LinhaFolha.Try(Of Double)(ColunaPesquisa, 0)
                Total += ValorFolha
                Dim TempDP As String = ""
                'Vamos preparar um texto para a data de pagamento
                If LinhaFolha("DataPagamento") IsNot DBNull.Value Then
                    Dim DP As Date = LinhaFolha.Try(Of Date)("DataPagamento", New Date(1900, 1, 1))

                    ' LMes.Min equals Mes, since each prefixed code is larger than Mes. The date
                    ' text is shown only when the payment month is at or before the report month,
                    ' and the check compares the month alone, not the year. For Mes = 3, a payment
                    ' on 15/02 is shown and one in April is left blank.
                    If DP.Month <= LMes.Min Then
                        TempDP = DP.To_ddmmyyyy_ZeroPadded
                    End If

                End If

                ' Total is accumulated before the row is written, so when there is exactly one
                ' line its difference is ValorReq minus that line's value.
                If N = 1 Then
                    'Vamos ter que acrescentar a descrição da Rubrica e o ValorReq
                    DT.Rows.Add(CInt(Ativ), UtilService.Arredonda(ValorReq, 2), LinhaFolha.Try(Of String)("Descricao", ""), 1, "Folha Vencimentos Nº " & LinhaFolha.Try("NumeroFolha", 0) & "", "", UtilService.Arredonda(ValorFolha, 2), TempDP, If(QueryP.Count = 1, UtilService.Arredonda(ValorReq - Total, 2), 0.0))
                Else

                    Dim DiferençaDif As Double = 0

                    ' With several lines, the difference goes on the last one, after Total holds
                    ' all of them. ValorReq 500 with lines of 200 and 250 gives 0 on the first row
                    ' and 50 on the second.
                    If N = QueryP.Count Then
                        ' Dá para verificar a Diferença
                        DiferençaDif = UtilService.Arredonda(ValorReq - Total, 2)
                    End If

                    ' Continuation rows leave the activity, the requisition value and Dia at 0, so
                    ' the requisition amount is not repeated.
                    DT.Rows.Add(0, 0, LinhaFolha.Try(Of String)("Descricao", ""), 0, "Folha Vencimentos Nº " & LinhaFolha.Try("NumeroFolha", 0) & "", "", UtilService.Arredonda(ValorFolha, 2), TempDP, DiferençaDif)
                End If

                N += 1

            Next

        End Sub

        ''' <summary>
        ''' Retorna nome, nif e montante de todos os clientes cuja dívida ascende em 3.2.0.0.11 e 3.2.0.0.10
        ''' </summary>
        Public Function ImprimirMapaPOCE031(ByVal IDEscola As Integer, AnoCivil As Integer) As DataTable
            Dim Cvrt As New UtilService
            Dim DT As New DataTable
            Dim SQL As String

            ' Grouping is by NIF and funding source only, so MAX picks one client name per group.
            ' HAVING drops any group whose summed amount is zero.
            SQL = "Select " & DALContab.M_ReceitasNaoCobradas.NIFClienteColumn.QualifiedName & " As NIF, MAX(" & DALContab.M_ReceitasNaoCobradas.NomeClienteColumn.QualifiedName & ") As Cliente, " &
                     DALContab.M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " As FF, SUM(" & DALContab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ") As Total "
            SQL &= "FROM " & DALContab.Tables.M_ReceitasNaoCobradas & " "
            ' School and year are written into the SQL as integers. Only column 5 of the folha de
            ' cofre and classifications starting with "06" are included.
            SQL &= "WHERE (" & DALContab.M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = " & IDEscola & ") And (" & DALContab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = " & AnoCivil & ") And (" &
                    DALContab.M_ReceitasNaoCobradas.NumeroColunaFolhaCofreColumn.QualifiedName & " = 5) And (LEFT(" & DALContab.M_ReceitasNaoCobradas.ClassificacaoReceitaColumn.QualifiedName & ", 2) = '06') "
            SQL &= "GROUP BY " & DALContab.M_ReceitasNaoCobradas.NIFClienteColumn.QualifiedName & ", " & DALContab.M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " "
            SQL &= "HAVING SUM(" & DALContab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ") <> 0 "


            'A partir de 2016 junta-se o montante cobrado nas guias de receita, por fonte de financiamento

            If AnoCivil >= 2016 Then
                ' From 2016 a second query is appended with UNION ALL. Its columns line up by
                ' position with NIF, Cliente, FF and Total above, and every one of its rows uses
                ' the school's own NIF and name as the client.
                Dim SVEsc As New EscolaService
                Dim DTDES As ContabilidadeDAL.DALDTOs.DTODadosEscola = SVEsc.GetValoresDTODadosEscola(1, "")
                SQL &= "UNION ALL "

                ' {0} to {3} are placeholders filled by FormatWith below, so they must stay in
                ' step with the order of its arguments.
                SQL &= "SELECT '{0}' AS NIF ," &
                            "'{1}' AS Cliente," &
                            DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " AS FF,"
                SQL &= "SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") AS Total "

                SQL &= "FROM " & DALContab.Tables.G_GuiaReceita & " INNER JOIN " & DALContab.Tables.G_GuiaReceitaDiscriminada & " "

                SQL &= "ON " & DALContab.G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn.QualifiedName & "=" & DALContab.G_GuiaReceita.PK_GuiaReceitaColumn.QualifiedName & " "
                SQL &= "INNER JOIN " & DALContab.Tables.D_ReceitasEstado & " ON " & DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & "=" &
                                        DALContab.G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn.QualifiedName & " "

                SQL &= "WHERE LEFT(" & DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & ",2)='06' AND " & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "={2} "
                SQL &= "AND " & DALContab.G_GuiaReceita.FK_EscolaColumn.QualifiedName & "={3} "

                SQL &= "GROUP BY " & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " "

                SQL &= "HAVING SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") <> 0 "


                ' In the union branch this ORDER BY applies to the combined result and sorts FF as
                ' written in the column, whereas the pre-2016 branch casts FF to INT before
                ' sorting.
                SQL &= "ORDER BY FF"

                ' Single quotes in the NIF and the name are doubled so the values stay inside
                ' their SQL string literals. If supplies an empty name when NomeEscola is Nothing.
                SQL = SQL.FormatWith(CStr(DTDES.NIF).Replace("'", "''"), If(DTDES.NomeEscola, "").Replace("'", "''"), AnoCivil, IDEscola)

            Else
                SQL &= "ORDER BY CAST(" & DALContab.M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " AS INT)"
            End If

            ' All values are already written into the SQL text, so no parameters are passed.
            DT = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

            Return DT
        End Function



#End Region 'Contabilidade


    End Class
End Namespace
