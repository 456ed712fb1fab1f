' Sums fund-requisition amounts from the personnel database and looks up log rows in the
' accounting database. The revenue method totals six activity columns per funding source. The
' expense method totals one activity column per rubric for a single funding source. Both normalise
' the year with GetAnoCivilCorreto and match the same expanded month list. The expense method can
' first run the month-specific log check and return early, while the other log queries match the
' two automatic-insertion log types by year and by the text at the end of RegistoLOG.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports TabRequisicaoFundo = InovarDal.DALPESSOAL.RequisicaoFundo
Imports TabRequisicaoFundosRubrica = InovarDal.DALPESSOAL.RequisicaoFundosRubrica
Imports TabelaRubrica = InovarDal.DALPESSOAL.TabelaRubrica

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' Returns funding source, as text, mapped to the rounded sum of its six activity totals.
        ''' An FF of "0" drops the source filter, so every source for the school and year comes
        ''' back; any other value keeps only that source.
        ''' </summary>
        Public Function GetValorReqFundosParaOrcamentoReceitaPessoal(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, FF As String) As Dictionary(Of String, Double)
            Dim Totais As New Dictionary(Of String, Double)
            Dim sSQL As String = ""

            Dim ColActiv190Valor As String = TabRequisicaoFundosRubrica.Columns.Activ190Valor
            Dim ColActiv191Valor As String = TabRequisicaoFundosRubrica.Columns.Activ191Valor
            Dim ColActiv192Valor As String = TabRequisicaoFundosRubrica.Columns.Activ192Valor
            Dim ColActiv197Valor As String = TabRequisicaoFundosRubrica.Columns.Activ197Valor
            Dim ColActiv198Valor As String = TabRequisicaoFundosRubrica.Columns.Activ198Valor
            Dim ColActiv199Valor As String = TabRequisicaoFundosRubrica.Columns.Activ199Valor


            ' The year is normalised before it is bound as @AnoEconomico, so the query filters on
            ' the corrected value, not the one the caller passed.
            AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

            Dim lMeses As New List(Of Integer)
            ' Each month n adds n plus the integers made by prefixing 2 to 5, through implicit
            ' string-to-Integer conversion. For Mes = 2 the list is 1, 21, 31, 41, 51, 2, 22, 32,
            ' 42, 52; for n = 10 the entries are 10, 210, 310, 410, 510. A Mes below 1 leaves the
            ' list empty.
            For iCount As Integer = 1 To Mes
                lMeses.Add(iCount)
                lMeses.Add("2" & iCount)
                lMeses.Add("3" & iCount)
                lMeses.Add("4" & iCount)
                lMeses.Add("5" & iCount)
            Next


            ' One SUM per activity column, grouped by funding source, so the result holds one row
            ' for each source that has matching requisition lines.
            sSQL = "SELECT SUM(" & ColActiv190Valor & ") AS Total190, SUM(" & ColActiv191Valor & ") AS Total191, SUM(" & ColActiv192Valor & ") AS Total192, SUM(" & ColActiv197Valor & ") AS Total197 "
            sSQL &= ", SUM(" & ColActiv198Valor & ") AS Total198, SUM(" & ColActiv199Valor & ") AS Total199, " & TabRequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
            sSQL &= "FROM " & InovarDal.DALPESSOAL.Tables.RequisicaoFundosRubrica & " INNER JOIN "
            sSQL &= InovarDal.DALPESSOAL.Tables.RequisicaoFundo & " ON " & TabRequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & TabRequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
            sSQL &= "WHERE (" & TabRequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & TabRequisicaoFundo.AnoColumn.QualifiedName & " = @AnoEconomico) "
            ' When this clause is skipped, the @FF parameter is still passed to the query and
            ' simply goes unused.
            If FF <> "0" Then sSQL &= "AND (" & TabRequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "
            sSQL &= "AND (" & TabRequisicaoFundo.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(lMeses, "") & ") "
            sSQL &= "GROUP BY " & TabRequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))
            ' The distinct source values are cast to Integer, so the column is treated as numeric
            ' here, and the DataTable.Select filter below compares it without quotes.
            Dim FFs As List(Of Integer) = CType(dt.Distinct("FonteFinanciamento"), IEnumerable(Of Integer)).ToList

            For Each sFF As Integer In FFs
                ' Assigning the Integer back to the String parameter turns it into its decimal
                ' text, which both builds the Select filter and becomes the dictionary key.
                FF = sFF
                Dim vals = dt.Select("FonteFinanciamento = " & FF & "")
                For Each row In vals

                    ' Each Try call names 0.0 as the fallback for its column. For example, totals
                    ' of 100.25 and 50.5, with the other four at zero, give 150.75, which is then
                    ' rounded to two places and tested against zero.
                    Dim dValor As Double = row.Try("Total190", 0.0) +
                        row.Try("Total191", 0.0) +
                        row.Try("Total192", 0.0) + row.Try("Total197", 0.0) +
                        row.Try("Total198", 0.0) + row.Try("Total199", 0.0)

                    dValor = UtilService.Arredonda(dValor, 2)
                    If dValor <> 0 Then
                        ' GROUP BY gives one row per funding source, so each key is added once. A
                        ' second row for the same source would make Add throw. Sources whose six
                        ' totals round to zero are left out.
                        Totais.Add(FF, UtilService.Arredonda(dValor, 2))
                    End If

                Next
            Next

            Return Totais
        End Function

        ''' <summary>
        ''' Returns one tuple per rubric for one school, year, funding source and the same month set
        ''' as the revenue sum. The total comes from the single activity column chosen from Ativ.
        ''' Unlike the revenue sum, FF is always applied as a filter here, "0" included.
        ''' </summary>
        Public Function GetValorReqFundosParaOrcamentoDespesaPessoal(IDEscola As Integer, AnoEconomico As Integer, FF As String, Ativ As String, Mes As Integer, VerificaLog As Boolean) As List(Of Tuple(Of Integer, String, String, Double))
            Dim Totais As New List(Of Tuple(Of Integer, String, String, Double))

            Dim sSQL As String = ""

            AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

            ' With VerificaLog set, a log entry for this exact corrected year, month, source and
            ' activity ends the method before any query. The caller then gets an empty list, so an
            ' empty result can mean either no data or an earlier insertion.
            If VerificaLog Then
                If CheckJaInseriuOrcamentoDespPessoalAutomatico(AnoEconomico, Mes, FF, Ativ) Then
                    Return Totais
                End If
            End If

            Dim lMeses As New List(Of Integer)
            For iCount As Integer = 1 To Mes
                lMeses.Add(iCount)
                lMeses.Add("2" & iCount)
                lMeses.Add("3" & iCount)
                lMeses.Add("4" & iCount)
                lMeses.Add("5" & iCount)
            Next

            Dim sColAtiv As String = ""
            ' Case expressions are evaluated top to bottom until one matches, and the first match
            ' wins. The literal "191" and "192" cases are therefore tested before the value from
            ' GetAtividadeCorreta_191_192; if that value is "191", the 191 column is used rather
            ' than 192.
            Select Case Ativ
                Case TabelasService.GetAtividadeCorreta(AnoEconomico, "190")
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ190Valor
                Case "191"
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ191Valor
                Case "192"
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ192Valor
                Case TabelasService.GetAtividadeCorreta_191_192(AnoEconomico)
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ192Valor
                Case TabelasService.GetAtividadeCorreta(AnoEconomico, "197")
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ197Valor
                Case TabelasService.GetAtividadeCorreta(AnoEconomico, "198")
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ198Valor
                Case TabelasService.GetAtividadeCorreta(AnoEconomico, "199")
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ199Valor
                Case "957"
                    sColAtiv = TabRequisicaoFundosRubrica.Columns.Activ957Valor
            End Select

            ' Grouping is by rubric key, designation and description together, so one rubric that
            ' appears with two different descriptions yields two rows and two tuples.
            sSQL = "SELECT SUM(" & sColAtiv & ") AS Total, " & TabRequisicaoFundosRubrica.Fk_RubricaColumn.QualifiedName & ", " & TabelaRubrica.DesignacaoColumn.QualifiedName & ", " & TabRequisicaoFundosRubrica.DescricaoColumn.QualifiedName & " "
            sSQL &= "FROM " & InovarDal.DALPESSOAL.Tables.RequisicaoFundosRubrica & " INNER JOIN "
            sSQL &= InovarDal.DALPESSOAL.Tables.RequisicaoFundo & " ON " & TabRequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & TabRequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "
            sSQL &= InovarDal.DALPESSOAL.Tables.TabelaRubrica & " ON " & TabRequisicaoFundosRubrica.Fk_RubricaColumn.QualifiedName & " = " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
            sSQL &= "WHERE (" & TabRequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & TabRequisicaoFundo.AnoColumn.QualifiedName & " = @AnoEconomico) AND (" & TabRequisicaoFundo.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(lMeses, "") & ") AND (" & TabRequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "
            sSQL &= "GROUP BY " & TabRequisicaoFundosRubrica.Fk_RubricaColumn.QualifiedName & ", " & TabelaRubrica.DesignacaoColumn.QualifiedName & ", " & TabRequisicaoFundosRubrica.DescricaoColumn.QualifiedName & " "

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))
            For Each row As DataRow In dt.Rows

                ' The rubric key is negated before it is returned, so rubric 12 comes back as -12.
                Dim iFKRub As Integer = row.Try("Fk_Rubrica", 0) * -1
                Dim sDescricao As String = row.Try("Descricao", "")
                Dim sDesignacao As String = row.Try("Designacao", "")
                ' Rounds before the zero test, so a total of 0.004 is dropped here. The revenue
                ' sum also rounds before its zero test, so there it is dropped as well.
                Dim dTotal As Double = UtilService.Arredonda(row.Try("Total", 0.0), 2)

                If dTotal = 0 Then
                    Continue For
                End If

                ' Tuple order is key, Descricao, Designacao, total, which differs from the SELECT
                ' order of designation then description.
                Totais.Add(Tuple.Create(iFKRub, sDescricao, sDesignacao, dTotal))

            Next

            Return Totais

        End Function

        ''' <summary>
        ''' Reports whether any log row of the automatic expense type exists for the year whose
        ''' RegistoLOG equals 'MES: m FF: f ATIV: a' exactly. For Mes 3, FF "1" and Ativ "191", the
        ''' text compared is 'MES: 3 FF: 1 ATIV: 191'. The year is used as passed, so callers must
        ''' normalise it first, as the expense sum does.
        ''' </summary>
        Public Function CheckJaInseriuOrcamentoDespPessoalAutomatico(AnoEconomico As Integer, Mes As Integer, FF As String, Ativ As String) As Boolean

            Dim sSQL As String = "SELECT " & D_LOG.PK_LOGColumn.QualifiedName & " "
            sSQL &= "FROM " & Tables.D_LOG & " "
            sSQL &= "WHERE (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'INSERIU ORCAMENTO DESPESA PESSOAL AUTOMÁTICO') AND (" & D_LOG.RegistoLOGColumn.QualifiedName & " = 'MES: ' + CAST(@Mes AS VARCHAR(10)) + ' FF: ' + @FF + ' ATIV: ' + @Ativ) "
            ' Grouping by the key gives one row per distinct log key; only whether the count is
            ' above zero matters to this method.
            sSQL &= "GROUP BY " & D_LOG.PK_LOGColumn.QualifiedName

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF), SQL.Parameter("Ativ", Ativ))

            If dt.Rows.Count > 0 Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Overload without a month: the pattern '% FF: f ATIV: a' matches these entries for any
        ''' month, and it returns their keys instead of a flag. The pattern is anchored at the end,
        ''' so FF "1" with Ativ "19" does not match an entry ending in 'ATIV: 191'.
        ''' </summary>
        Public Function CheckJaInseriuOrcamentoDespPessoalAutomatico(AnoEconomico As Integer, FF As String, Ativ As String) As List(Of Integer)
            Dim lPKs As New List(Of Integer)
            Dim sSQL As String = "SELECT " & D_LOG.PK_LOGColumn.QualifiedName & " "
            sSQL &= "FROM " & Tables.D_LOG & " "
            sSQL &= "WHERE (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'INSERIU ORCAMENTO DESPESA PESSOAL AUTOMÁTICO') AND (" & D_LOG.RegistoLOGColumn.QualifiedName & " LIKE '% FF: ' + @FF + ' ATIV: ' + @Ativ) "
            sSQL &= "GROUP BY " & D_LOG.PK_LOGColumn.QualifiedName

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF), SQL.Parameter("Ativ", Ativ))

            For Each row As DataRow In dt.Rows
                lPKs.Add(row.Try("PK_LOG", 0))
            Next

            Return lPKs
        End Function

        ''' <summary>
        ''' Reports whether any automatic revenue log row exists for the year whose RegistoLOG ends
        ''' in ' FF: ' followed by the source. LIKE must match the whole text, so the pattern '% FF:
        ''' 1' matches text ending ' FF: 1' but not text ending ' FF: 12'.
        ''' </summary>
        Public Function CheckJaInseriuOrcamentoReceitaPessoalAutomatico(AnoEconomico As Integer, FF As String) As Boolean

            Dim sSQL As String = "SELECT " & D_LOG.PK_LOGColumn.QualifiedName & " "
            sSQL &= "FROM " & Tables.D_LOG & " "
            sSQL &= "WHERE (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'INSERIU ORCAMENTO RECEITA PESSOAL AUTOMÁTICO') AND (" & D_LOG.RegistoLOGColumn.QualifiedName & " LIKE '% FF: ' + @FF) "
            sSQL &= "GROUP BY " & D_LOG.PK_LOGColumn.QualifiedName

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))

            If dt.Rows.Count > 0 Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Uses the same filter as CheckJaInseriuOrcamentoReceitaPessoalAutomatico, but returns the
        ''' matching log keys, one per distinct key, instead of a yes-or-no answer.
        ''' </summary>
        Public Function CheckJaInseriuOrcReceitaPessoalAutomatico(AnoEconomico As Integer, FF As String) As List(Of Integer)
            Dim lPKs As New List(Of Integer)
            Dim sSQL As String = "SELECT " & D_LOG.PK_LOGColumn.QualifiedName & " "
            sSQL &= "FROM " & Tables.D_LOG & " "
            sSQL &= "WHERE (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'INSERIU ORCAMENTO RECEITA PESSOAL AUTOMÁTICO') AND (" & D_LOG.RegistoLOGColumn.QualifiedName & " LIKE '% FF: ' + @FF) "
            sSQL &= "GROUP BY " & D_LOG.PK_LOGColumn.QualifiedName

            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))

            For Each row As DataRow In dt.Rows
                lPKs.Add(row.Try("PK_LOG", 0))
            Next

            Return lPKs
        End Function

    End Class
End Namespace
