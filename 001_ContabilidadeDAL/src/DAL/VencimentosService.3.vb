' Reads payroll data through the Pessoal connection to report paid guide totals per funding source
' and which payroll sheets or fund requisitions were paid in a given month. Most methods return an
' empty or false result when UseProgramaInovarPessoal is off, and then normalize the year with
' GetAnoCivilCorreto. Next they build a year-dependent list of funding source codes for an IN
' clause, run a parameterized query with SQL.Q, and shape the rows into a list, a dictionary or a
' flag. The methods share no state, so they can be called in any order.
Imports ContabilidadeDAL.DAL.DTO
Imports i9.SupportServices.Interface
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports Inovar.PortalBaseModels
Imports InovarDal

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' Sums the three guide value columns, grouped by the guide's own month and year, for every
        ''' guide whose payment date falls in the requested month and year. It then folds each row
        ''' into one entry per funding source code. Each tuple is (FK from
        ''' GetPKFonteFinanciamentoPeloNumero, code string, rounded total). There is no
        ''' UseProgramaInovarPessoal check here, so the query always runs.
        ''' </summary>
        Public Function GetValorTotalGuiasPagasMesAno(IDEscola As Integer, Ano As Integer, Mes As Integer) As List(Of Tuple(Of Integer, String, Double))
            Dim TService As New TabelasService
            Dim q As String = ""
            Dim TotalFonte As New List(Of Tuple(Of Integer, String, Double))

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            ' The SUM values are per guide month, so one payment month can yield several rows,
            ' such as guides dated January and February both paid in March.
            q = "SELECT SUM(" & DALPESSOAL.GuiasVencimento.FF111ValorColumn.QualifiedName & ") AS TotalFF111, SUM(" & DALPESSOAL.GuiasVencimento.FF123ValorColumn.QualifiedName & ") AS TotalFF123, SUM(" & DALPESSOAL.GuiasVencimento.FF242ValorColumn.QualifiedName & ") AS TotalFF242, "
            q &= "YEAR(" & DALPESSOAL.GuiasVencimento.DataGuiaColumn.QualifiedName & ") AS AnoGuia, MONTH(" & DALPESSOAL.GuiasVencimento.DataGuiaColumn.QualifiedName & ") AS MesGuia "
            q &= "FROM " & DALPESSOAL.Tables.GuiasVencimento & " "
            ' The filter is on the payment date, while the grouping in the next line is on the
            ' guide date.
            q &= "WHERE (MONTH(" & DALPESSOAL.GuiasVencimento.DataPagamentoColumn.QualifiedName & ") = @Mes) AND (YEAR(" & DALPESSOAL.GuiasVencimento.DataPagamentoColumn.QualifiedName & ") = @Ano) "
            q &= "GROUP By MONTH(" & DALPESSOAL.GuiasVencimento.DataGuiaColumn.QualifiedName & "), YEAR(" & DALPESSOAL.GuiasVencimento.DataGuiaColumn.QualifiedName & ") "

            Dim tbGuias As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, q, SQL.Parameter(Of Integer)("Mes", Mes), SQL.Parameter(Of Integer)("Ano", Ano))
            For Each Row As DataRow In tbGuias.Rows
                ' SUM over only NULL values comes back as NULL, so DataRows.Try falls back to 0
                ' and the matching branch below is skipped.
                Dim TotalFF111 As Double = DataRows.Try(Row, "TotalFF111", CDbl(0))
                Dim TotalFF123 As Double = DataRows.Try(Row, "TotalFF123", CDbl(0))
                Dim TotalFF242 As Double = DataRows.Try(Row, "TotalFF242", CDbl(0))
                Dim Mesguia As Integer = DataRows.Try(Row, "MesGuia", 0)
                Dim AnoGuia As Integer = DataRows.Try(Row, "AnoGuia", 0)
                Dim FKFonteFinanciamento = 0
                Dim FonteFinanciamento = "0"
                Dim SomaTotal As Double = 0


                ' Entries are keyed by the code string in Item2. For example, with rows giving
                ' TotalFF111 of 100 and then 50.5, the second row finds the 100 entry, removes it
                ' and appends one with 150.5, so updated entries move to the end of the list.
                If TotalFF111 <> 0 Then
                    ' Verifica o valor anterior e soma os valores.
                    ' Pega a ff
                    FKFonteFinanciamento = TService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_111(Ano, ""))
                    FonteFinanciamento = FFService.GetFF_111(Ano, "")
                    SomaTotal = UtilService.Arredonda(TotalFF111, 2)

                    ' Tuples are immutable, so merging means removing the old tuple and adding a
                    ' new one rather than editing it in place.
                    Dim Encontrado = TotalFonte.FirstOrDefault(Function(x) x.Item2 = FonteFinanciamento)
                    If Not Encontrado Is Nothing Then
                        SomaTotal = UtilService.Arredonda(SomaTotal + Encontrado.Item3, 2)
                        TotalFonte.Remove(Encontrado)
                    End If

                    ' Adiciona
                    TotalFonte.Add(Tuple.Create(FKFonteFinanciamento, FonteFinanciamento, SomaTotal))

                End If

                If TotalFF123 <> 0 Then


                    ' The threshold is tested on the payment year Ano, but the code for the later
                    ' years is taken from each row's AnoGuia and Mesguia. Rows for different guide
                    ' months can therefore land under different codes and stay separate entries.
                    If Ano >= 2021 Then
                        ' Pega a ff
                        FKFonteFinanciamento = TService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123_ExtraPessoal(AnoGuia, Mesguia, ""))
                        FonteFinanciamento = FFService.GetFF_123_ExtraPessoal(AnoGuia, Mesguia, "")
                        SomaTotal = UtilService.Arredonda(TotalFF123, 2)
                    Else
                        ' Pega a ff
                        FKFonteFinanciamento = TService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, ""))
                        FonteFinanciamento = FFService.GetFF_123(Ano, "")
                        SomaTotal = UtilService.Arredonda(TotalFF123, 2)
                    End If

                    ' Verifica o valor anterior e soma os valores.

                    Dim Encontrado = TotalFonte.FirstOrDefault(Function(x) x.Item2 = FonteFinanciamento)
                    If Not Encontrado Is Nothing Then
                        SomaTotal = UtilService.Arredonda(SomaTotal + Encontrado.Item3, 2)
                        TotalFonte.Remove(Encontrado)
                    End If

                    ' Adiciona
                    TotalFonte.Add(Tuple.Create(FKFonteFinanciamento, FonteFinanciamento, SomaTotal))
                End If

                ' The TotalFF242 column is mapped to the code from FFService.GetFF_243, not
                ' GetFF242, so its total is keyed under that code.
                If TotalFF242 <> 0 Then
                    ' Pega a ff
                    FKFonteFinanciamento = TService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_243(Ano, ""))
                    FonteFinanciamento = FFService.GetFF_243(Ano, "")
                    SomaTotal = UtilService.Arredonda(TotalFF242, 2)

                    ' Verifica o valor anterior e soma os valores.
                    Dim Encontrado = TotalFonte.FirstOrDefault(Function(x) x.Item2 = FonteFinanciamento)
                    If Not Encontrado Is Nothing Then
                        SomaTotal = UtilService.Arredonda(SomaTotal + Encontrado.Item3, 2)
                        TotalFonte.Remove(Encontrado)
                    End If

                    ' Adiciona
                    TotalFonte.Add(Tuple.Create(FKFonteFinanciamento, FonteFinanciamento, SomaTotal))


                End If
            Next
            ' Returns an empty list when no guide was paid in the month or every sum was zero.
            Return TotalFonte
        End Function


        ''' <summary>
        ''' Returns True when at least one payroll sheet for Ano and MesFolha, under one of the
        ''' year's funding sources, has a description line with a non-null payment date.
        ''' </summary>
        Public Function CheckFolhasVencimentosPagas(IDEscola As Integer, Ano As Integer, MesFolha As Integer, MesBalancete As Integer) As Boolean

            If Not UseProgramaInovarPessoal() Then Return False

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            ' The IN list grows with the year: one code before 2014, the GetFF242 code added from
            ' 2014, and the monthly extra code added from 2021. Codes are concatenated as-is into
            ' the SQL, so they must be valid SQL literals.
            Dim FF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
            If Ano >= 2014 Then
                FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ")"

                If Ano >= 2021 Then
                    ' Here the extra code is resolved with the sheet month MesFolha, unlike the
                    ' month-zero and payment-month variants used by the methods below.
                    FF = "(" + FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ", " & FFService.GetFF_123_ExtraPessoal(Ano, MesFolha, "") & ")"
                End If
            End If

            Dim q As String = ""
            q = "SELECT " & DALPESSOAL.Tables.FolhasVencimento & "." & DALPESSOAL.FolhasVencimento.Columns.Mes & " "
            q &= "FROM " & DALPESSOAL.Tables.FolhasVencimento & "  INNER JOIN "
            q &= " " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos & " = " & DALPESSOAL.FolhasVencimentosDescricao.Columns.Fk_FolhaVencimentos & " "
            ' Ano and Mes are filtered on the sheet header, while the inner join keeps only sheets
            ' that have description lines.
            q &= "WHERE (" & DALPESSOAL.FolhasVencimento.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.FolhasVencimento.Columns.FonteFinanciamento & " IN " & FF & ") AND (" & DALPESSOAL.FolhasVencimento.MesColumn.QualifiedName & " = @MesFolha) "
            q &= "AND (NOT " & DALPESSOAL.FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName & " IS NULL) "
            ' Grouping by month leaves at most one row, because the month is already fixed by
            ' @MesFolha.
            q &= "GROUP BY " & DALPESSOAL.FolhasVencimento.Columns.Mes & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, q, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("MesFolha", MesFolha))
            ' Se tiver registro
            Return tb.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Lists the distinct sheet months whose description lines were paid in MesPagamento of the
        ''' same year Ano. Sheets paid in a later year are not matched, because both the sheet year
        ''' and the payment year must equal Ano.
        ''' </summary>
        Public Function GetMesesFolhasPagasNoMes(IDEscola As Integer, Ano As Integer, MesPagamento As Integer) As List(Of Integer)

            Dim Lista = New List(Of Integer)
            If Not UseProgramaInovarPessoal() Then Return Lista

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            Dim FF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
            If Ano >= 2014 Then
                FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ")"

                If Ano >= 2021 Then
                    ' From 2021 the list holds the extra code for month 0 and for the payment
                    ' month, so sheets under either variant are counted.
                    FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ", " & FFService.GetFF_123_ExtraPessoal(Ano, 0, "") & ", " & FFService.GetFF_123_ExtraPessoal(Ano, MesPagamento, "") & ")"
                End If
            End If

            Dim q As String = ""
            q = "SELECT " & DALPESSOAL.Tables.FolhasVencimento & "." & DALPESSOAL.FolhasVencimento.Columns.Mes & " "
            q &= "FROM " & DALPESSOAL.Tables.FolhasVencimento & "  INNER JOIN "
            q &= " " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos & " = " & DALPESSOAL.FolhasVencimentosDescricao.Columns.Fk_FolhaVencimentos & " "
            ' The same @Ano parameter limits both the sheet year and the payment date year.
            q &= "WHERE (" & DALPESSOAL.FolhasVencimento.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.FolhasVencimento.Columns.FonteFinanciamento & " IN " & FF & ") AND (YEAR(" & DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @Ano) AND (MONTH(" & DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @MesPagamento) "
            q &= "GROUP BY " & DALPESSOAL.FolhasVencimento.Columns.Mes & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, q, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("MesPagamento", MesPagamento))

            For Each Row As DataRow In tb.Rows
                ' CInt reads Mes directly, with no DataRows.Try default as in the _ComFF variant.
                Lista.Add(CInt(Row.Item("Mes")))
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' Same selection as GetMesesFolhasPagasNoMes, but it returns paid sheet months grouped by
        ''' the funding source code stored on each sheet. A month paid under two sources appears in
        ''' both lists.
        ''' </summary>
        Public Function GetMesesFolhasPagasNoMes_ComFF(IDEscola As Integer, Ano As Integer, MesPagamento As Integer) As Dictionary(Of String, List(Of Integer))
            Dim Dicionario As New Dictionary(Of String, List(Of Integer))
            If Not UseProgramaInovarPessoal() Then Return Dicionario

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            Dim FF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
            If Ano >= 2014 Then
                FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ")"

                If Ano >= 2021 Then
                    FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ", " & FFService.GetFF_123_ExtraPessoal(Ano, 0, "") & ", " & FFService.GetFF_123_ExtraPessoal(Ano, MesPagamento, "") & ")"
                End If
            End If

            Dim q As String = ""
            q = "SELECT " & DALPESSOAL.FolhasVencimento.MesColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
            q &= "FROM " & DALPESSOAL.Tables.FolhasVencimento & "  INNER JOIN "
            q &= " " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos & " = " & DALPESSOAL.FolhasVencimentosDescricao.Columns.Fk_FolhaVencimentos & " "
            q &= "WHERE (" & DALPESSOAL.FolhasVencimento.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.FolhasVencimento.Columns.FonteFinanciamento & " IN " & FF & ") AND (YEAR(" & DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @Ano) AND (MONTH(" & DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @MesPagamento) "
            ' Grouping by month and source yields one row per pair, so each month appears only
            ' once within a source's list.
            q &= "GROUP BY " & DALPESSOAL.FolhasVencimento.MesColumn.QualifiedName & ", " & DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, q, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("MesPagamento", MesPagamento))

            ' Returns early with an empty dictionary, so callers get no keys rather than keys with
            ' empty lists.
            If tb.Rows.Count = 0 Then Return Dicionario

            ' Distinct ensures each code is added once, so Dicionario.Add below cannot meet a
            ' duplicate key.
            Dim ListaFonteFinanciamento As List(Of String) = tb.ColumnAsList(Of String)("FonteFinanciamento").Distinct.ToList()

            For Each Fonte As String In ListaFonteFinanciamento
                Dim Lista As New List(Of Integer)
                ' DataTable.Select filters the in-memory rows already fetched, so there is no
                ' second database round trip. The code is embedded unquoted in the filter
                ' expression.
                Dim Linhas As DataRow() = tb.Select("FonteFinanciamento = " & Fonte & "")
                For Each Linha As DataRow In Linhas
                    ' Adiciona o mês a lista
                    Lista.Add(DataRows.Try(Linha, "Mes", 0))
                Next
                ' Adiciona a lista de meses no dicionario com uma ff.
                Dicionario.Add(Fonte, Lista)
            Next

            Return Dicionario
        End Function

        ''' <summary>
        ''' Works like GetMesesFolhasPagasNoMes but over fund requisitions and their rubric rows. It
        ''' returns the distinct requisition months with a rubric paid in MesPagamento of year Ano.
        ''' </summary>
        Public Function GetMesesRequisicoesPagasNoMes(IDEscola As Integer, Ano As Integer, MesPagamento As Integer) As List(Of Integer)
            Dim Lista = New List(Of Integer)
            If Not UseProgramaInovarPessoal() Then Return Lista

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            Dim c = ""
            Dim FF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
            If Ano >= 2014 Then
                FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ")"
                If Ano >= 2021 Then
                    ' The source list matches the one used for payroll sheets, including both
                    ' extra-code variants from 2021.
                    FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ", " & FFService.GetFF_123_ExtraPessoal(Ano, 0, "") & ", " & FFService.GetFF_123_ExtraPessoal(Ano, MesPagamento, "") & ")"
                End If
            End If
            c = "SELECT " & DALPESSOAL.Tables.RequisicaoFundo & "." & DALPESSOAL.RequisicaoFundo.Columns.Mes & " "
            c &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & "  INNER JOIN "
            c &= " " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " ON " & DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos & " = " & DALPESSOAL.RequisicaoFundosRubrica.Columns.Fk_RequisicaoFundos & " "
            ' The payment date is read from the rubric table, so one paid rubric is enough to
            ' count the requisition's month.
            c &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & " IN " & FF & ") AND (YEAR(" & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & ") = @Ano) AND (MONTH(" & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & ") = @MesPagamento) "
            c &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.Columns.Mes & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, c, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("MesPagamento", MesPagamento))

            For Each Row As DataRow In tb.Rows
                Lista.Add(CInt(Row.Item("Mes")))
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' The requisition counterpart of GetMesesFolhasPagasNoMes_ComFF. It maps each funding
        ''' source code stored on a requisition to the months with rubrics paid in MesPagamento of
        ''' year Ano.
        ''' </summary>
        Public Function GetMesesRequisicoesPagasNoMes_ComFF(IDEscola As Integer, Ano As Integer, MesPagamento As Integer) As Dictionary(Of String, List(Of Integer))
            Dim Dicionario As New Dictionary(Of String, List(Of Integer))
            If Not UseProgramaInovarPessoal() Then Return Dicionario

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            Dim c = ""
            Dim FF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
            If Ano >= 2014 Then
                FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ")"
                If Ano >= 2021 Then
                    FF = "(" & FFService.GetFF_111(Ano, "") & ", " & GetFF242(Ano) & ", " & FFService.GetFF_123_ExtraPessoal(Ano, 0, "") & ", " & FFService.GetFF_123_ExtraPessoal(Ano, MesPagamento, "") & ")"
                End If
            End If
            c = "SELECT " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
            c &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & "  INNER JOIN "
            c &= " " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " ON " & DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos & " = " & DALPESSOAL.RequisicaoFundosRubrica.Columns.Fk_RequisicaoFundos & " "
            c &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & " IN " & FF & ") AND (YEAR(" & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & ") = @Ano) AND (MONTH(" & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & ") = @MesPagamento) "
            c &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, c, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("MesPagamento", MesPagamento))

            ' With no matching rows, returns an empty dictionary with no keys.
            If tb.Rows.Count = 0 Then Return Dicionario

            Dim ListaFonteFinanciamento As List(Of String) = tb.ColumnAsList(Of String)("FonteFinanciamento").Distinct.ToList()

            For Each Fonte As String In ListaFonteFinanciamento
                Dim Lista As New List(Of Integer)
                ' Each source's rows come from the already loaded table, and grouping guarantees
                ' distinct months per source.
                Dim Linhas As DataRow() = tb.Select("FonteFinanciamento = " & Fonte & "")
                For Each Linha As DataRow In Linhas
                    Lista.Add(DataRows.Try(Linha, "Mes", 0))
                Next
                Dicionario.Add(Fonte, Lista)
            Next

            Return Dicionario
        End Function


        ''' <summary>
        ''' Returns the month of the requisition with primary key FKRequisicao. Both a missing
        ''' requisition and the program being off give 0, so callers cannot tell these cases apart.
        ''' No year normalization is needed, since only the key is used.
        ''' </summary>
        Public Function GetMesRequisicaoFundos(FKRequisicao As Integer) As Integer
            If Not UseProgramaInovarPessoal() Then Return 0

            Dim c = "SELECT " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & " "
            c &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & " "
            c &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos & " = @FKRequisicao) "
            ' With a primary key filter the grouping yields at most one row, and only the first
            ' row is read.
            c &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, c, SQL.Parameter(Of Integer)("FKRequisicao", FKRequisicao))

            If tb.Rows.Count > 0 Then
                Return DataRows.Try(tb.Rows(0), "Mes", 0)
            Else
                Return 0
            End If
        End Function


        ''' <summary>
        ''' Lists the distinct months of requisitions for year Ano under the single given code FF,
        ''' which is bound as a string parameter instead of a year-built IN list. There is no
        ''' payment date filter, so unpaid requisitions count too, but the inner join drops
        ''' requisitions that have no rubric rows.
        ''' </summary>
        Public Function GetMesesRequisicoesFundos(IDEscola As Integer, Ano As Integer, FF As String) As List(Of Integer)
            Dim Lista = New List(Of Integer)
            If Not UseProgramaInovarPessoal() Then Return Lista

            ' Formato antigo da FF.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            Dim c = ""
            c = "SELECT " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & " "
            c &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & "  INNER JOIN "
            c &= " " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " ON " & DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos & " = " & DALPESSOAL.RequisicaoFundosRubrica.Columns.Fk_RequisicaoFundos & " "
            c &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Columns.Ano & " = @Ano) AND (" & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & " = @FF) "
            c &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & " "

            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, c, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", FF))

            For Each Row As DataRow In tb.Rows
                ' A NULL month would be added as 0 through the DataRows.Try default.
                Lista.Add(DataRows.Try(Row, "Mes", 0))
            Next
            Return Lista
        End Function

    End Class
End Namespace
