' Stands in for the VencimentosService members its callers use.
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarServices.DALDTOs
Imports InovarServices.Pessoal
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' True when the school uses the payroll program (UtilService.CheckUsamProgramaInovarPessoal).
        ''' </summary>
        Public Function UseProgramaInovarPessoal() As Boolean
            Return UtilService.CheckUsamProgramaInovarPessoal()
        End Function

        ''' <summary>
        ''' Sets the payment date of the payroll sheet line; an empty string clears it.
        ''' </summary>
        Public Sub UpdateDataPagamentoFolhaVenc(ByVal IDFolhaVencDescricao As Integer, ByVal DataPagamento As String, ByVal UtilizadorLOG As String)
            ' The UPDATE text holds only table and column names from the schema classes. The date
            ' and the key always travel as parameters.
            Dim q As String = "UPDATE " & FolhasVencimentosDescricao.Schema.TableName & " SET " & FolhasVencimentosDescricao.Columns.DataPagamento & " = @DataPagamento "
            q &= "WHERE " & FolhasVencimentosDescricao.Columns.Pk_FolhasVencimentosDescricao & " = @ID"
            ' This runs on the connection chosen by SubsonicProviderHelpers.Pessoal, the same one
            ' every query in this class uses. The @DataPagamento value is either NULL or a parsed
            ' date, as decided by DataPagamentoParam.
            SQL.X(SubsonicProviderHelpers.Pessoal, q, DataPagamentoParam(DataPagamento), SQL.Parameter(Of Integer)("ID", IDFolhaVencDescricao))
        End Sub

        ''' <summary>
        ''' Sets the payment date of the payroll guide; an empty string clears it.
        ''' </summary>
        Public Sub UpdateDataPagamentoGuiaVenc(ByVal IDGuia As Integer, ByVal DataPagamento As String, ByVal UtilizadorLOG As String)
            ' This has the same shape as UpdateDataPagamentoFolhaVenc, but targets the guide table
            ' and its own primary key column.
            Dim q As String = "UPDATE " & GuiasVencimento.Schema.TableName & " SET " & GuiasVencimento.Columns.DataPagamento & " = @DataPagamento "
            q &= "WHERE " & GuiasVencimento.Columns.Pk_GuiaVencimento & " = @ID"
            SQL.X(SubsonicProviderHelpers.Pessoal, q, DataPagamentoParam(DataPagamento), SQL.Parameter(Of Integer)("ID", IDGuia))
        End Sub

        ''' <summary>
        ''' Both update methods share this helper, so the rule that empty text clears the date lives
        ''' in one place.
        ''' </summary>
        Private Shared Function DataPagamentoParam(ByVal DataPagamento As String) As SqlClient.SqlParameter
            ' In VB a Nothing string also compares equal to "", so Nothing clears the column as
            ' well. It does not reach the date conversion.
            If DataPagamento = "" Then Return New SqlClient.SqlParameter("DataPagamento", DBNull.Value)
            ' Any non-empty text is turned into a date by UtilService.CDateMinha. How text that is
            ' not a date is handled is decided there.
            Return SQL.Parameter(Of Date)("DataPagamento", UtilService.CDateMinha(DataPagamento))
        End Function

    End Class
End Namespace

Namespace DAL
Partial Public Class VencimentosService

    ''' <summary>
    ''' The lines of the school's payroll sheet of the month and funding source, with their rubrics.
    ''' With Registado the sheet value is the one stored; otherwise it is recalculated as the sum of
    ''' the line's rubrics. An empty list when there is no sheet.
    ''' </summary>
    Public Function GetValoresFolhasVencimento(IDEscola As Integer, Ano As Integer, Mes As Integer, Registado As Boolean, FF As String) As List(Of DTOFolhaVencimentosDescricao)
        ' The year is corrected before the sheet lookup, so the sheet loaded belongs to the
        ' corrected year rather than the one passed in.
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        Dim FT As New UtilVencimentosFolhas
        ' CInt(FF) requires FF to be numeric text. A value such as "" or "abc" throws
        ' InvalidCastException before anything is loaded.
        Dim FV As DTOFolhaVencimentos = FT.DaDadosFolhaVencimentos(IDEscola, Ano, Mes, CInt(FF), True, False, False, False)
        ' When there is no sheet, a new empty list is returned instead of Nothing, so callers can
        ' loop over the result without a null check.
        If FV Is Nothing Then Return New List(Of DTOFolhaVencimentosDescricao)

        ' When Registado is False, Valor_Folha is overwritten in place on the DTOs that are
        ' returned. For example, rubric totals of 100.004 and 50.003 sum to 150.007, which becomes
        ' 150.01. A line with no rubrics gets 0.
        If Not Registado Then
            For Each d As DTOFolhaVencimentosDescricao In FV.FolhaVenc_Descricao
                d.Valor_Folha = UtilService.Arredonda(d.FolhaVencDescr_Rubricas.Sum(Function(x) x.Valor_Total), 2)
            Next
        End If

        ' This is the list held by the loaded sheet object itself, including any recalculated
        ' values.
        Return FV.FolhaVenc_Descricao
    End Function

    ''' <summary>
    ''' Personnel rubrics (Tipo_Rubrica 1) of the school in the year, months MesInicio to MesFim by
    ''' payment date, for the funding sources of FFs (a list in parentheses, as "(a, b)"):
    ''' Dispendido_Acumulado is the paid payroll sheets, Requisitado_Acumulado the paid fund
    ''' requests. Nome_Atividade holds the economic classification, Nome_Rubrica its designation.
    ''' </summary>
    Public Function GetValoresFolhasVencReqFundosParaContaGerencia(IDEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, FFs As String) As List(Of DALDTOs.DTOBalancete)
        Dim Lista As New List(Of DALDTOs.DTOBalancete)
        Ano = UtilService.GetAnoCivilCorreto(Ano)

        ' ISNULL turns each empty Activ column into 0 before the seven are added. Without it, one
        ' NULL would make the row's sum NULL. For example, 100, NULL and 20 with the rest NULL
        ' give 120.
        Dim ColsFolha As String = "ISNULL(" & FolhasVencimentosDescricaoRubrica.Activ190ValorColumn.QualifiedName & ", 0) + ISNULL(" & FolhasVencimentosDescricaoRubrica.Activ191ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                  FolhasVencimentosDescricaoRubrica.Activ192ValorColumn.QualifiedName & ", 0) + ISNULL(" & FolhasVencimentosDescricaoRubrica.Activ197ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                  FolhasVencimentosDescricaoRubrica.Activ198ValorColumn.QualifiedName & ", 0) + ISNULL(" & FolhasVencimentosDescricaoRubrica.Activ199ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                  FolhasVencimentosDescricaoRubrica.Activ957ValorColumn.QualifiedName & ", 0)"
        ' This is the same seven-column sum for the fund-requisition rubrics, so both halves of
        ' the UNION produce comparable amounts.
        Dim ColsReq As String = "ISNULL(" & RequisicaoFundosRubrica.Activ190ValorColumn.QualifiedName & ", 0) + ISNULL(" & RequisicaoFundosRubrica.Activ191ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                RequisicaoFundosRubrica.Activ192ValorColumn.QualifiedName & ", 0) + ISNULL(" & RequisicaoFundosRubrica.Activ197ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                RequisicaoFundosRubrica.Activ198ValorColumn.QualifiedName & ", 0) + ISNULL(" & RequisicaoFundosRubrica.Activ199ValorColumn.QualifiedName & ", 0) + ISNULL(" &
                                RequisicaoFundosRubrica.Activ957ValorColumn.QualifiedName & ", 0)"

        ' In the first half, Designacao is not grouped, so MAX picks one designation per
        ' classification. Requisitado is a fixed 0.0 so that its columns line up with the second
        ' half.
        Dim sSQL As String = "SELECT " & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ", MAX(" & TabelaRubrica.DesignacaoColumn.QualifiedName & ") AS Designacao, SUM(" & ColsFolha & ") AS Dispendido, 0.0 AS Requisitado "
        sSQL &= "FROM " & Tables.FolhasVencimento & " INNER JOIN "
        sSQL &= Tables.FolhasVencimentosDescricao & " ON " & FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = " & FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " INNER JOIN "
        sSQL &= Tables.FolhasVencimentosDescricaoRubrica & " ON " & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " = " & FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName & " INNER JOIN "
        sSQL &= Tables.TabelaRubrica & " ON " & FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn.QualifiedName & " = " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
        ' The four fixed parameters are created first. BuildINParametros then adds the
        ' funding-source parameters to this same list, so Parametros.ToArray later carries all of
        ' them.
        Dim Parametros As New List(Of SqlClient.SqlParameter) From {SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim)}
        ' For example, "(1, 2)" loses its parentheses, is split on commas and trimmed into "1" and
        ' "2". Each value is added to Parametros, and the returned text goes after IN. Both halves
        ' reuse that text, so one set of parameters serves the whole statement.
        Dim INFFs As String = UtilService.BuildINParametros(FFs.Trim("("c, ")"c).Split(","c).Select(Function(x) x.Trim), "FF", Parametros)
        sSQL &= "WHERE (" & FolhasVencimento.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " IN " & INFFs & ") "
        ' Sheets are selected by the payment date of each line, not by the sheet's own year and
        ' month. A line with a NULL DataPagamento never matches. With MesInicio 1 and MesFim 3,
        ' only January to March payments count.
        sSQL &= "AND (YEAR(" & FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName & ") = @Ano) AND (MONTH(" & FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName & ") BETWEEN @MesInicio AND @MesFim) "
        sSQL &= "GROUP BY " & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & " "
        ' UNION ALL keeps every row of both halves. A classification can therefore come back
        ' twice, once with Dispendido and once with Requisitado, and the loop below merges them.
        sSQL &= "UNION ALL "
        sSQL &= "SELECT " & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ", MAX(" & TabelaRubrica.DesignacaoColumn.QualifiedName & ") AS Designacao, 0.0 AS Dispendido, SUM(" & ColsReq & ") AS Requisitado "
        sSQL &= "FROM " & Tables.RequisicaoFundosRubrica & " INNER JOIN "
        sSQL &= Tables.RequisicaoFundo & " ON " & RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "
        sSQL &= Tables.TabelaRubrica & " ON " & RequisicaoFundosRubrica.Fk_RubricaColumn.QualifiedName & " = " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " IN " & INFFs & ") "
        ' Requisitions are likewise chosen by the payment date on each rubric line, within the
        ' same year and month range as the sheets.
        sSQL &= "AND (YEAR(" & RequisicaoFundosRubrica.DataPagamentoColumn.QualifiedName & ") = @Ano) AND (MONTH(" & RequisicaoFundosRubrica.DataPagamentoColumn.QualifiedName & ") BETWEEN @MesInicio AND @MesFim) "
        sSQL &= "GROUP BY " & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & " "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, Parametros.ToArray)

        ' The rows are merged per classification by scanning all rows for each distinct value. For
        ' example, ("02.01", 500, 0) and ("02.01", 0, 300) become one DTO with Dispendido 500 and
        ' Requisitado 300.
        For Each Classif As String In dt.Distinct(Of String)("ClassificacaoEconomica")
            Dim Designacao As String = ""
            Dim Dispendido As Double = 0
            Dim Requisitado As Double = 0
            For Each r As DataRow In dt.Rows
                If r.Try("ClassificacaoEconomica", "") <> Classif Then Continue For
                ' When both halves return a row, the designation of the last matching row is the
                ' one kept.
                Designacao = r.Try("Designacao", "")
                Dispendido += r.Try("Dispendido", 0.0)
                Requisitado += r.Try("Requisitado", 0.0)
            Next
            ' This constructor is positional. Requisitado is passed before Dispendido, each
            ' rounded to two decimals. Swapping those arguments would swap the requested and spent
            ' columns in the balance.
            Lista.Add(New DALDTOs.DTOBalancete(0, 0, Designacao, 1, 0, Classif, 0, "", 0, UtilService.Arredonda(Requisitado, 2), UtilService.Arredonda(Dispendido, 2), 0, 0, 0, 0, 0, False, False))
        Next

        Return Lista
    End Function

    ''' <summary>The economic classifications of the payroll rubrics, each with its designation.</summary>
    Public Function GetClassificacoesEconPessoal() As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim sSQL As String = "SELECT " & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ", " & TabelaRubrica.DesignacaoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.TabelaRubrica & " "
        ' Rows are ordered by primary key, and later duplicates are skipped below. So when several
        ' rubrics share a classification, the one with the lowest key supplies the designation.
        sSQL &= "ORDER BY " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.EmptyParam)
        For Each r As DataRow In dt.Rows
            Dim Classif As String = r.Try("ClassificacaoEconomica", "")
            ' Empty classifications are dropped. A repeated key is skipped because Dictionary.Add
            ' would throw on it.
            If Classif = "" OrElse dic.ContainsKey(Classif) Then Continue For
            dic.Add(Classif, r.Try("Designacao", ""))
        Next
        Return dic
    End Function

    ''' <summary>The designation of the payroll rubric of this economic classification (dots and spaces ignored); "" when none.</summary>
    Public Function GetNomeRubricaPessoal(Classificacao As String) As String
        Dim sSQL As String = "SELECT TOP 1 " & TabelaRubrica.DesignacaoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.TabelaRubrica & " "
        ' Dots and spaces are stripped on both sides. "02.01.01", "020101" and "02 01 01"
        ' therefore all match the same rubric.
        sSQL &= "WHERE (REPLACE(REPLACE(" & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ", '.', ''), ' ', '') = @Classificacao) "
        ' TOP 1 together with this ORDER BY makes the rubric with the lowest key win when several
        ' match.
        sSQL &= "ORDER BY " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Classificacao", Replace(Replace(Classificacao, ".", ""), " ", "")))
        ' No match returns "" rather than Nothing.
        If dt.Rows.Count = 0 Then Return ""
        Return dt.Rows(0).Try("Designacao", "")
    End Function

    ''' <summary>The school's payroll deduction slips (guias) dated in the year that have no payment date.</summary>
    Public Function GetGuiasVencimentosPorPagar(IDEscola As Integer, Ano As Integer) As List(Of DTOGuiaDescontoVencimento)
        Dim Lista As New List(Of DTOGuiaDescontoVencimento)
        Ano = UtilService.GetAnoCivilCorreto(Ano)

        Dim sSQL As String = "SELECT " & GuiasVencimento.DataGuiaColumn.QualifiedName & ", " & GuiasVencimento.DataPagamentoColumn.QualifiedName & ", " & GuiasVencimento.DescricaoColumn.QualifiedName & ", "
        ' Valor is qualified by hand with the guide table name, so the value read back is the
        ' guide's own amount.
        sSQL &= Tables.GuiasVencimento & "." & GuiasVencimento.Columns.Valor & ", " & Desconto.TipoDescontoColumn.QualifiedName & " "
        ' The LEFT OUTER JOIN keeps guides that have no matching discount row. Their TipoDesconto
        ' comes back NULL and is read below with the default 0.
        sSQL &= "FROM " & Tables.GuiasVencimento & " LEFT OUTER JOIN " & Tables.Desconto & " "
        sSQL &= "ON " & GuiasVencimento.Fk_DescontoColumn.QualifiedName & " = " & Desconto.Pk_DescontoColumn.QualifiedName & " "
        sSQL &= "WHERE (" & Tables.GuiasVencimento & "." & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (YEAR(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Ano) "
        ' A NULL DataPagamento marks the guide as unpaid. A set DeletedOn removes the guide from
        ' the list.
        sSQL &= "AND (" & GuiasVencimento.DataPagamentoColumn.QualifiedName & " IS NULL) AND (" & GuiasVencimento.DeletedOnColumn.QualifiedName & " IS NULL) "
        sSQL &= "ORDER BY " & GuiasVencimento.DataGuiaColumn.QualifiedName & " "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))
        For Each r As DataRow In dt.Rows
            ' The dates are formatted with ToShortDateString, so the text follows the current
            ' culture. Data_Pagamento is always "" here because the WHERE clause only keeps unpaid
            ' guides.
            Lista.Add(New DTOGuiaDescontoVencimento With {
                .Data_Guia = If(r.IsNull("DataGuia"), "", CDate(r("DataGuia")).ToShortDateString),
                .Data_Pagamento = If(r.IsNull("DataPagamento"), "", CDate(r("DataPagamento")).ToShortDateString),
                .Descricao_Guia = r.Try("Descricao", ""),
                .Tipo_Desconto = r.Try("TipoDesconto", 0),
                .Valor_Guia = r.Try("Valor", 0.0)})
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' The deductions of the salaries of the school's payroll sheet lines of the month and funding
    ''' source with this tie (vínculo) and description, summed per deduction type.
    ''' </summary>
    Public Function GetValoresDescontosFolhaVencimentos(IDEscola As Integer, Ano As Integer, Mes As Integer, FF As String, Vinculo As Integer, Descricao As String, Unica As Boolean) As List(Of DTOGuiaDescontoVencimento)
        Dim Lista As New List(Of DTOGuiaDescontoVencimento)

        ' Unlike the other queries, this one writes table and column names literally instead of
        ' taking them from the schema classes.
        Dim sSQL As String = "SELECT Descontos.TipoDesconto, SUM(VencimentosDescontos.Valor) AS Total "
        sSQL &= "FROM FolhasVencimentos INNER JOIN "
        sSQL &= "FolhasVencimentosDescricao ON FolhasVencimentos.PK_FolhasVencimentos = FolhasVencimentosDescricao.FK_FolhaVencimentos INNER JOIN "
        sSQL &= "Vencimentos ON FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao = Vencimentos.FK_FolhasVencimentosDescricao INNER JOIN "
        sSQL &= "VencimentosDescontos ON Vencimentos.PK_Vencimento = VencimentosDescontos.FK_Vencimento INNER JOIN "
        sSQL &= "Descontos ON VencimentosDescontos.FK_Desconto = Descontos.PK_Desconto "
        ' Sheets are matched on their own Ano and Mes, not on payment dates. Ano is used as
        ' passed, with no GetAnoCivilCorreto step.
        sSQL &= "WHERE (FolhasVencimentos.FK_Escola = @IDEscola) AND (FolhasVencimentos.Ano = @Ano) AND (FolhasVencimentos.Mes = @Mes) AND (FolhasVencimentos.FonteFinanciamento = @FF) "
        ' ISNULL makes a sheet with a NULL FolhaVencimentosUnica count as not unique. The Boolean
        ' Unica is compared against 0 or 1.
        sSQL &= "AND (ISNULL(FolhasVencimentos.FolhaVencimentosUnica, 0) = @Unica) AND (FolhasVencimentosDescricao.FK_Vinculo = @Vinculo) AND (FolhasVencimentosDescricao.Descricao = @Descricao) "
        sSQL &= "GROUP BY Descontos.TipoDesconto "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF),
                                    SQL.Parameter("Unica", Unica), SQL.Parameter("Vinculo", Vinculo), SQL.Parameter("Descricao", Descricao))
        For Each r As DataRow In dt.Rows
            ' One DTO is produced per deduction type. Only Tipo_Desconto and the total, rounded to
            ' two decimals, are filled; the date and description fields stay unset.
            Lista.Add(New DTOGuiaDescontoVencimento With {.Tipo_Desconto = r.Try("TipoDesconto", 0), .Valor_Guia = UtilService.Arredonda(r.Try("Total", 0.0), 2)})
        Next
        Return Lista
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class VencimentosService

    ''' <summary>
    ''' Highest number of the school's fund requisitions of the year in the payroll program, or 0
    ''' when there is none or the program is not in use.
    ''' </summary>
    Public Function GetUltimoNumeroRequisicao(IDEscola As Integer, Ano As Integer) As Integer
        ' When the payroll program is not in use, the payroll database is not queried at all.
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return 0

        ' MAX over no matching rows still returns one row, holding NULL. That NULL is read with
        ' the default 0 below, so "no requisitions" also yields 0.
        Dim sSQL As String = "SELECT MAX(" & RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & ") AS Numero "
        sSQL &= "FROM " & Tables.RequisicaoFundo & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.AnoColumn.QualifiedName & " = @Ano) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))
        ' Because of the aggregate above, this row-count check only guards against an empty result
        ' table.
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("Numero", 0)
    End Function

    ''' <summary>
    ''' True when the payroll program already has a fund requisition of the school in the year with
    ''' this number. False when the program is not in use.
    ''' </summary>
    Public Function CheckNumeroRequisicaoJaExiste(IDEscola As Integer, Ano As Integer, NumeroReq As Integer) As Boolean
        ' This uses the same guard as GetUltimoNumeroRequisicao, so a school without the program
        ' never reports a duplicate number.
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return False

        Dim sSQL As String = "SELECT " & RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.RequisicaoFundo & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.AnoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & " = @NumeroReq) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("NumeroReq", NumeroReq))
        ' Any matching row, even several with the same number, yields True.
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Keys of the school's payroll sheets of the year that appear in the sheet log
    ''' (FolhasVencimentosLOG) but no longer in FolhasVencimento, i.e. deleted sheets. The log holds
    ''' no month or funding source, so Mes and FF do not narrow the list.
    ''' </summary>
    Public Function GetFolhaVencimentosApagada(IDEscola As Integer, Ano As Integer, Mes As Integer, FF As String) As List(Of Integer)
        ' Without the payroll program, an empty list is returned instead of querying.
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return New List(Of Integer)

        Dim sSQL As String = "SELECT L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "
        sSQL &= "FROM " & Tables.FolhasVencimentosLOG & " L "
        sSQL &= "WHERE (L." & FolhasVencimentosLOG.Columns.Ano & " = @Ano) AND (L." & FolhasVencimentosLOG.Columns.Fk_Escola & " = @IDEscola) "
        ' NOT EXISTS keeps a log entry only when no sheet with that key remains in
        ' FolhasVencimento.
        sSQL &= "AND NOT EXISTS (SELECT 1 FROM " & Tables.FolhasVencimento & " F WHERE F." & FolhasVencimento.Columns.Pk_FolhasVencimentos & " = L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & ") "
        ' A sheet can have many log rows. Grouping returns each deleted key once; for example,
        ' three log rows of deleted sheet 42 give 42 a single time.
        sSQL &= "GROUP BY L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))
        ' The SELECT has no alias, so the value is read back by the log table's own column name,
        ' with 0 as the default.
        Return (From r As DataRow In dt.Rows Select r.Try(FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos, 0)).ToList()
    End Function

End Class
End Namespace
