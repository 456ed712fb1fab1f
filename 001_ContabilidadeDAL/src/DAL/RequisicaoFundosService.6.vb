' Reads and updates funds-requisition data in the Contabilidade database for one school and
' economic year. One routine gathers guias from earlier economic years that are not yet tied to a
' requisition, from both G_GuiaCompRec and G_GuiaRepSaldos, and appends them to the caller's list.
' Along the way it moves some funding sources onto the current year's equivalents. A second
' routine clears the payment date of rubric lines, and a third sums rubric-line values over a
' month range. Each query is built as text from the generated table and column names, and every
' value is passed as a named @ parameter through SQL.Q. Lines whose payment date is cleared stop
' counting in the total for economic years 2021 and later.
Imports System.Data.SqlClient
Imports Contabilidade.Contabilidade.Utils
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports InovarModelHelper
Imports IgefeLIB
Imports System.Math

Namespace DAL
    Partial Public Class RequisicaoFundosService

#Region "Guias"

        ''' <summary>
        ''' Appends one or two DTORequisicaoFundosGuia per matching guia to L and returns L. The
        ''' CompRec guias are handled first and the RepSaldos guias second. Guias from years before
        ''' AnoEconomico can be re-labelled with a funding source of AnoEconomico itself, looked up
        ''' through S.
        ''' </summary>
        Public Function GetGuiasAssociarRequisicaoFundos_AnosAnteriores(L As List(Of DTORequisicaoFundosGuia), IDEscola As Integer, AnoEconomico As Integer) As List(Of DTORequisicaoFundosGuia)
            ' S resolves a funding-source number in AnoEconomico to its primary key, so remapped
            ' DTOs carry the current year's source ID rather than the guia's own.
            Dim S As New TabelasService

            'lista de Guias associadas a esta Requisição de Fundos 
            Dim ListaGuiasCompRec As New List(Of Integer)

            ' The WHERE text appended after this statement keeps only guias with NReqFundos = 0,
            ' of this school, whose economic year is strictly below AnoEconomico. The inner join
            ' drops any guia whose funding source has no D_FonteFinanciamento row.
            Dim Query = DB.Select(
                G_GuiaCompRec.Columns.PK_GuiaCompRec,
                G_GuiaCompRec.Columns.NGuia,
                G_GuiaCompRec.Columns.FK_FonteFinanciamento,
                D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                G_GuiaCompRec.Columns.Valor,
                G_GuiaCompRec.Columns.Pagamento,
                G_GuiaCompRec.AnoEconomicoColumn.QualifiedName,
                G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName).From(G_GuiaCompRec.Schema).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn).BuildSqlStatement()

            '#AlteraçõesRequisicao2025
            Query &= "WHERE (" & G_GuiaCompRec.Columns.NReqFundos & " = 0) AND (" & G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @" & "IDEscola" & ") AND (" & G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " < @" & "AnoEconomico" & ") "

            'colocar a 0 ou o valor da integration da guiaCompRec - desde q nao tenha nReqFUndos a 0 !
            If ListaGuiasCompRec.Count > 0 Then 'vieram guias associadas
                Query &= "UNION "

                Query &= DB.Select(
                    G_GuiaCompRec.Columns.PK_GuiaCompRec,
                    G_GuiaCompRec.Columns.NGuia,
                    G_GuiaCompRec.Columns.FK_FonteFinanciamento,
                    D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                    G_GuiaCompRec.Columns.Valor,
                    G_GuiaCompRec.Columns.Pagamento,
                    G_GuiaCompRec.AnoEconomicoColumn.QualifiedName,
                    G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName).From(G_GuiaCompRec.Schema).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn).InnerJoin(M_RequisicaoFundosGuias.FK_GuiaCompRecColumn, G_GuiaCompRec.PK_GuiaCompRecColumn).BuildSqlStatement()

                Query &= "WHERE (" & G_GuiaCompRec.Columns.NReqFundos & " <> 0) AND (" & M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn.QualifiedName & " NOT IN " & BuildIN(ListaGuiasCompRec) & ") "
                'deve ser diferente da Requisição selecionada atualmente
                Query &= "AND (" & G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @" & "IDEscola" & ") AND (" & G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " < @" & "AnoEconomico" & ") "
            End If


            ' IDEscola and AnoEconomico travel as parameters and are never concatenated into the
            ' text. The same two names serve every placeholder in the query.
            Dim dt As DataTable = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico)
            )
            ' Each row yields one DTO, or two when its funding source is remapped.
            For Each dr As DataRow In dt.Rows
                '#ECO45 beg
                Dim Pagamento = ""
                ' A NULL Pagamento becomes an empty string, so the DTO always receives text.
                If Not dr("Pagamento") Is DBNull.Value Then
                    Pagamento = dr("Pagamento")
                End If

                ' The guia's own year chooses which source numbers count as a match below.
                ' AnoEconomico, the argument, chooses the replacement numbers.
                Dim AnoEconomico_aIncluir = dr.Try(Of Integer)("AnoEconomico", 0)

                Dim NumFonteFinanciamento = dr.Try(Of String)("NumFonteFinanciamento")

                Dim IDFonteFinanciamento = dr.Try(Of Integer)("FK_FonteFinanciamento", 0)

                Dim IDGuia = dr.Try(Of Integer)("PK_GuiaCompRec", 0)
                Dim NGuia = dr.Try(Of String)("NGuia", "0")
                Dim Valor = dr.Try(Of Double)("Valor", 0)
                Dim GuiaDePessoal = dr.Try(Of Boolean)("GuiaDePessoal", False)

                '#ECO45 end
                Select Case NumFonteFinanciamento
                    ' The match compares against the numbers of the guia's own year. For example,
                    ' a 2023 guia whose source equals GetFF_123(2023), requested for 2025, becomes
                    ' two DTOs: one under GetFF_121(2025) and one under GetFF_121(2025, "019").
                    ' Both keep 2023 as their year.
                    Case (FFService.GetFF_123(AnoEconomico_aIncluir)), (FFService.GetFF_129(AnoEconomico_aIncluir)), FFService.GetFF_123(AnoEconomico_aIncluir, "019"), FFService.GetFF_129(AnoEconomico_aIncluir, "019")
                        NumFonteFinanciamento = FFService.GetFF_121(AnoEconomico)
                        IDFonteFinanciamento = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFonteFinanciamento)
                        ' For CompRec guias the guia key goes in the second constructor position
                        ' and 0 in the third. The type text is empty here.
                        L.Add(New DTORequisicaoFundosGuia(0, IDGuia, 0, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, "", GuiaDePessoal))

                        ' The second entry repeats the same guia, NGuia and Valor under the "019"
                        ' variant of the current year's source.
                        Dim NumFF121O19 = FFService.GetFF_121(AnoEconomico, "019")
                        Dim IDFF121O19 = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFF121O19)
                        L.Add(New DTORequisicaoFundosGuia(0, IDGuia, 0, NGuia, IDFF121O19, NumFF121O19, Valor, Pagamento, 0, AnoEconomico_aIncluir, "", GuiaDePessoal))
                    ' These sources of the guia's year are mapped to GetFF_288 of the requested
                    ' year, again as a plain and a "019" pair.
                    Case (FFService.GetFF_282(AnoEconomico_aIncluir)), (FFService.GetFF_243(AnoEconomico_aIncluir)), FFService.GetFF_243(AnoEconomico_aIncluir, "019")
                        NumFonteFinanciamento = FFService.GetFF_288(AnoEconomico)
                        IDFonteFinanciamento = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFonteFinanciamento)
                        L.Add(New DTORequisicaoFundosGuia(0, IDGuia, 0, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, "", GuiaDePessoal))

                        Dim NumFF288O19 = FFService.GetFF_288(AnoEconomico, "019")
                        Dim IDFF288o19 = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFF288O19)
                        L.Add(New DTORequisicaoFundosGuia(0, IDGuia, 0, NGuia, IDFF288o19, NumFF288O19, Valor, Pagamento, 0, AnoEconomico_aIncluir, "", GuiaDePessoal))
                    Case Else
                        ' Unmatched guias keep the source number and ID read from the row.
                        L.Add(New DTORequisicaoFundosGuia(0, IDGuia, 0, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, "", GuiaDePessoal))
                End Select
            Next


            'GuiaRepSaldos
            Query = DB.Select(
                G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos,
                G_GuiaRepSaldos.Columns.NGuia,
                G_GuiaRepSaldos.Columns.FK_FonteFinanciamento,
                D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                G_GuiaRepSaldos.Columns.Valor,
                G_GuiaRepSaldos.Columns.Pagamento,
                G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName,
                G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName,
                G_GuiaRepSaldos.GuiaTipoPessoalColumn.QualifiedName).From(G_GuiaRepSaldos.Schema).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn).BuildSqlStatement()

            ' RepSaldos guias are filtered the same way: not linked to a requisition, of this
            ' school, from an earlier economic year.
            Query &= "WHERE (" & G_GuiaRepSaldos.Columns.NReqFundos & " = 0) AND (" & G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @" & "IDEscola" & ") AND (" & G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " < @" & "AnoEconomico" & ") "

            'colocar a 0 ou o valor da integration da guiaCompRec - desde q nao tenha nReqFUndos a 0 !
            If ListaGuiasCompRec.Count > 0 Then 'vieram guias associadas
                Query &= "UNION "

                Query &= DB.Select(
                    G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos,
                    G_GuiaRepSaldos.Columns.NGuia,
                    G_GuiaRepSaldos.Columns.FK_FonteFinanciamento,
                    D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                    G_GuiaRepSaldos.Columns.Valor,
                    G_GuiaRepSaldos.Columns.Pagamento,
                    G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName,
                    G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName,
                    G_GuiaRepSaldos.GuiaTipoPessoalColumn.QualifiedName).From(G_GuiaRepSaldos.Schema).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn).InnerJoin(M_RequisicaoFundosGuias.FK_GuiaRepSaldosColumn, G_GuiaRepSaldos.PK_GuiaRepSaldosColumn).BuildSqlStatement()

                Query &= "WHERE (" & G_GuiaRepSaldos.Columns.NReqFundos & " <> 0) AND (" & M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn.QualifiedName & " NOT IN " & BuildIN(ListaGuiasCompRec) & ") "
                'deve ser diferente da Requisição selecionada atualmente
                '#AlteraçõesRequisicao2025
                Query &= "AND (" & G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @" & "IDEscola" & ") AND (" & G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " < @" & "AnoEconomico" & ") "
            End If

            ' dt is reused, and the same parameter names are bound again for the second query.
            dt = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico)
            )
            ' RepSaldos rows additionally carry TipoDeGuia and GuiaTipoPessoal, which are passed
            ' into the DTO instead of an empty type.
            For Each dr As DataRow In dt.Rows
                '#ECO45 beg
                Dim Pagamento = ""
                If Not dr("Pagamento") Is DBNull.Value Then
                    Pagamento = dr("Pagamento")
                End If

                Dim AnoEconomico_aIncluir = dr.Try(Of Integer)("AnoEconomico", 0)

                Dim NumFonteFinanciamento = dr.Try(Of String)("NumFonteFinanciamento")

                Dim IDFonteFinanciamento = dr.Try(Of Integer)("FK_FonteFinanciamento", 0)

                Dim IDGuia = dr.Try(Of Integer)("PK_GuiaRepSaldos", 0)
                Dim NGuia = dr.Try(Of String)("NGuia", "0")
                Dim Valor = dr.Try(Of Double)("Valor", 0)
                Dim TipoDeGuia = dr.Try(Of String)("TipoDeGuia", "")
                Dim GuiaTipoPessoal = dr.Try(Of Boolean)("GuiaTipoPessoal", False)

                '#ECO45 end
                Select Case NumFonteFinanciamento
                    ' Unlike the CompRec case, a guia already on GetFF_121 of its own year, plain
                    ' or "019", is also restated as the current year's GetFF_121 pair.
                    Case (FFService.GetFF_123(AnoEconomico_aIncluir)), (FFService.GetFF_129(AnoEconomico_aIncluir)), FFService.GetFF_123(AnoEconomico_aIncluir, "019"), FFService.GetFF_129(AnoEconomico_aIncluir, "019"), FFService.GetFF_121(AnoEconomico_aIncluir), FFService.GetFF_121(AnoEconomico_aIncluir, "019")
                        NumFonteFinanciamento = FFService.GetFF_121(AnoEconomico)
                        IDFonteFinanciamento = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFonteFinanciamento)
                        ' For RepSaldos guias the key goes in the third constructor position and
                        ' the second stays 0.
                        L.Add(New DTORequisicaoFundosGuia(0, 0, IDGuia, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, TipoDeGuia, GuiaTipoPessoal))

                        Dim NumFF121O19 = FFService.GetFF_121(AnoEconomico, "019")
                        Dim IDFF121O19 = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFF121O19)
                        L.Add(New DTORequisicaoFundosGuia(0, 0, IDGuia, NGuia, IDFF121O19, NumFF121O19, Valor, Pagamento, 0, AnoEconomico_aIncluir, TipoDeGuia, GuiaTipoPessoal))
                    ' Here GetFF_288 of the guia's own year is included in the match as well, so
                    ' such a guia is moved to the current year's 288 pair.
                    Case (FFService.GetFF_282(AnoEconomico_aIncluir)), FFService.GetFF_288(AnoEconomico_aIncluir), (FFService.GetFF_243(AnoEconomico_aIncluir)), FFService.GetFF_243(AnoEconomico_aIncluir, "019")
                        NumFonteFinanciamento = FFService.GetFF_288(AnoEconomico)
                        IDFonteFinanciamento = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFonteFinanciamento)
                        L.Add(New DTORequisicaoFundosGuia(0, 0, IDGuia, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, TipoDeGuia, GuiaTipoPessoal))

                        Dim NumFF288O19 = FFService.GetFF_288(AnoEconomico, "019")
                        Dim IDFF288o19 = S.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, NumFF288O19)
                        L.Add(New DTORequisicaoFundosGuia(0, 0, IDGuia, NGuia, IDFF288o19, NumFF288O19, Valor, Pagamento, 0, AnoEconomico_aIncluir, TipoDeGuia, GuiaTipoPessoal))
                    Case Else
                        ' Any other source is appended unchanged, with the guia's type and
                        ' personnel flag.
                        L.Add(New DTORequisicaoFundosGuia(0, 0, IDGuia, NGuia, IDFonteFinanciamento, NumFonteFinanciamento, Valor, Pagamento, 0, AnoEconomico_aIncluir, TipoDeGuia, GuiaTipoPessoal))
                End Select
            Next

            ' Returns the same list object that was passed in. Items already in L stay first,
            ' followed by CompRec entries and then RepSaldos entries.
            Return L
        End Function

#End Region


#Region "Copiar Requisicao Fundos"

        ''' <summary>
        ''' Coloca as Requisicoes de Fundos a RECEBIDO
        ''' Como e necessario gerar os Documentos FT de Regularizacao de Saldos, a Requisicao fica com DataRecolha = NULL
        ''' Para ficar tudo na mesma altura, a data da finalizacao e colocada manualmente
        ''' </summary>
        ''' <param name="ListaIDReqFundosRubricas"></param>
        ''' <param name="LogUtilizadorIP"></param>
        ''' <remarks></remarks>
        Public Sub DeleteDataPagamentoRequisicaoFundos(ListaIDReqFundosRubricas As List(Of Integer), LogUtilizadorIP As String)

            ' Ids are processed in list order. An empty list does nothing, and a repeated id is
            ' loaded and saved once per occurrence.
            For iReq = 0 To ListaIDReqFundosRubricas.Count - 1
                Dim Req = New M_RequisicaoFundosRubricas(ListaIDReqFundosRubricas(iReq))
                ' An id that does not load an existing row is skipped, so Save is never called for
                ' it.
                If Req.IsNew Then
                    Continue For
                End If

                ' With the payment date cleared, GetValorTotalRequisicoesRubrica leaves this line
                ' out of its total for economic years 2021 and later.
                Req.DataPagamentoHasValue = False
                ' Each line is saved on its own with the caller's log string, so a failure partway
                ' through leaves earlier lines already saved.
                Req.Save(LogUtilizadorIP)
            Next

        End Sub

#End Region


#Region "Montantes"

        ''' <summary>
        ''' Returns the summed Valor of rubric lines for one school, economic year, rubric and
        ''' funding source, rounded to two decimals. Only the Month part of DataInicio and DataFim
        ''' is used; the year comes from AnoEconomico.
        ''' </summary>
        Public Function GetValorTotalRequisicoesRubrica(FKRubricaContabilidade As Integer, FKFonteFinac As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As Double
            'ano e escola 
            Dim Query As String = ""
            ' Collects every Mes code that counts as falling within the month range.
            Dim ListaMeses As New List(Of Integer)
            ' Each month i adds i plus the codes formed by writing 2 to 20 in front of i, which
            ' makes 20 codes per month. For March to April that is 3, 23, 33 … 203 and 4, 24 …
            ' 204, 40 codes in total. If DataFim's month is earlier than DataInicio's, the loop
            ' adds nothing.
            For i = DataInicio.Month To DataFim.Month

                'Janeiro
                ListaMeses.Add(i)

                'janeiro abono NOVO !
                ListaMeses.Add(("2" & i)) 'fevereiro

                'Fevereiro
                ListaMeses.Add(("3" & i)) 'março

                'Março
                ListaMeses.Add(("4" & i)) 'abril

                'Abril
                ListaMeses.Add(("5" & i)) 'maio

                'Maio
                ListaMeses.Add(("6" & i)) 'junho

                'Junho
                ListaMeses.Add(("7" & i)) 'julho

                'Julho
                ListaMeses.Add(("8" & i)) 'agosto

                'Agosto
                ListaMeses.Add(("9" & i)) 'setembro

                'Setembro
                ListaMeses.Add(("10" & i)) 'outubro

                'Outubro
                ListaMeses.Add(("11" & i)) 'novembro

                'Novembro
                ListaMeses.Add(("12" & i)) 'dezembro

                'janeiro abono NOVO ! //
                ListaMeses.Add(("13" & i)) 'dezembro

                'Dezembro
                ListaMeses.Add(("14" & i)) 'repartição saldos

                'Repartição de Saldos por ff - a requisição não se tem de ter mudança de mês, para entrar como não repartição de saldos
                ListaMeses.Add(("15" & i)) 'repartição saldos por ff

                ' The text concatenation is turned into an Integer when added, so "16" & 3 is
                ' stored as 163.
                ListaMeses.Add(("16" & i))
                ListaMeses.Add(("17" & i))
                ListaMeses.Add(("18" & i))

                ' Prefixes 19 and 20 close the range, so 20 is the highest prefix any month
                ' receives.
                ListaMeses.Add(("19" & i))
                ListaMeses.Add(("20" & i))


            Next

            '#TAREFA361
            Query = "SELECT SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            ' The join attaches each rubric line to its requisition, which holds the school, year
            ' and Mes used in the filters.
            Query &= "FROM " & Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            Query &= Tables.M_RequisicaoFundos & " ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " "
            Query &= "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @" & "IDEscola" & ") AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @" & "AnoEconomico" & ") "
            ' The requisition's Mes must be one of the codes built above. This is how the month
            ' range is applied.
            Query &= "AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & BuildIN(ListaMeses) & ") "
            ' Only lines of the requested rubric and funding source are summed.
            Query &= "AND (" & M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = @" & "FKRubricaContabilidade" & ") AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @" & "FKFonteFinac" & ") "
            ' From 2021 onward only lines with a payment date are counted. Earlier years count
            ' every line regardless of payment.
            If AnoEconomico >= 2021 Then
                Query &= "AND (" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " IS NOT NULL) "
            End If

            ' All four filter values are bound as named integer parameters.
            Dim dt As DataTable = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("FKRubricaContabilidade", FKRubricaContabilidade),
                SQL.Parameter(Of Integer)("FKFonteFinac", FKFonteFinac)
            )

            ' An empty result table yields 0.
            If dt.Rows.Count = 0 Then
                Return 0
            End If

            ' SUM gives a single Total, and the 0 passed to Try is the fallback value. The result
            ' is rounded to two decimals with Arredonda.
            Return Arredonda(dt.Rows(0).Try(Of Double)("Total", 0), 2)
        End Function

#End Region

    End Class

End Namespace
