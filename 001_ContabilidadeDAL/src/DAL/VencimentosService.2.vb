' Reads payroll data for one school and year through the Pessoal connection: the funding sources
' (FF) used in pay sheets and fund requests, the activity table, and totals of payment slips
' (guias) by slip date, payment date and deduction type. Most methods first check
' UtilService.CheckUsamProgramaInovarPessoal or UseProgramaInovarPessoal and return an empty list
' or 0 when it is false; GetValorTotalGuiasMesAno with three arguments and
' GetValorTotalGuiasAno_ComTipoDescontoEData do not check. Most methods pass the year through
' UtilService.GetAnoCivilCorreto before using it in a query. Queries are SQL text built from
' SubSonic column names and run with named parameters through SQL.Q. Monetary totals are rounded
' to two decimals with UtilService.Arredonda.
Imports Microsoft.VisualBasic
Imports InovarDal.DALPESSOAL
Imports SubSonic
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class VencimentosService

#Region "DataTables"



    ''' <summary>
    ''' Função que devolve as FFs usadas em um determinado mês no Conta Corrente Pessoal
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <param name="Mes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFFsContaCorrentePessoal(IDEscola As Integer, Ano As Integer, Mes As Integer) As List(Of Integer)

        ' Returned as it is, empty, when the Pessoal program is not in use, so callers never see a
        ' query error for that case.
        Dim RetFFs As New List(Of Integer)
        Dim sSQL As String = ""

        If Not UtilService.CheckUsamProgramaInovarPessoal() Then
            Return RetFFs
        End If

        ' The year is normalised before it becomes the @Ano parameter, so callers may pass the
        ' year in the form they hold it.
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        ' The result is pasted directly after IN in the query text rather than passed as a
        ' parameter, so it must already be a parenthesised SQL list.
        Dim mesesstr As String = BuildListaMesesInferiores(Mes)

        sSQL = "SELECT DISTINCT " & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
        sSQL &= "FROM  " & Tables.FolhasVencimento & " "
        sSQL &= "WHERE (" & FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & FolhasVencimento.Columns.Ano & " = @Ano) AND (" & FolhasVencimento.Columns.Mes & " IN " & mesesstr & ") "
        sSQL &= "ORDER BY " & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "

        ' Only IDEscola and Ano are bound as parameters; the month filter is literal text.
        Dim dtFF As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

        For Each drFf As DataRow In dtFF.Rows
            ' The Contains check keeps each value once even if several rows read as the default 0;
            ' the list keeps the ORDER BY sequence.
            If Not RetFFs.Contains(drFf.Try("FonteFinanciamento", 0)) Then
                RetFFs.Add(drFf.Try("FonteFinanciamento", 0))
            End If
        Next

        Return RetFFs

    End Function



    ''' <summary>
    ''' Função que devolve as FFs usadas nas requisições de fundos do Pessoal num determinado ano
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFFsRequisicaoFundosPessoal(IDEscola As Integer, Ano As Integer) As List(Of Integer)

        ' Unlike the month-based variant, the year is used exactly as given, with no
        ' GetAnoCivilCorreto step.
        Dim RetFFs As New List(Of Integer)
        Dim sSQL As String = ""

        If Not UtilService.CheckUsamProgramaInovarPessoal() Then
            Return RetFFs
        End If


        sSQL = "SELECT DISTINCT " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
        sSQL &= "FROM  " & Tables.RequisicaoFundo & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.AnoColumn.QualifiedName & " = @Ano) "
        sSQL &= "ORDER BY " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

        ' One value per funding source found in the school's fund requests for that year.
        Dim dtFF As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

        For Each drFf As DataRow In dtFF.Rows
            If Not RetFFs.Contains(drFf.Try("FonteFinanciamento", 0)) Then
                RetFFs.Add(drFf.Try("FonteFinanciamento", 0))
            End If
        Next

        Return RetFFs

    End Function


    ''' <summary>
    ''' Função que devolve as FFs que tem folhas de vencimento calculadas.
    ''' </summary> 
    ''' <param name="IDEscola"></param>
    ''' <param name="Ano"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFFsFolhasVencimentos(IDEscola As Integer, Ano As Integer) As List(Of String)

        ' Values are kept as strings here, and the default for an unreadable row is "0" rather
        ' than the integer 0.
        Dim RetFFs As New List(Of String)

        Dim sSQL As String = ""

        If Not UtilService.CheckUsamProgramaInovarPessoal() Then
            Return RetFFs
        End If

        sSQL = "SELECT DISTINCT " & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
        sSQL &= "FROM  " & Tables.FolhasVencimento & " "
        sSQL &= "WHERE (" & FolhasVencimento.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & FolhasVencimento.AnoColumn.QualifiedName & " = @Ano) "
        sSQL &= "ORDER BY " & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "

        Dim dtFF As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

        For Each drFf As DataRow In dtFF.Rows
            ' Same de-duplication as the integer lists, comparing strings, so "0" appears at most
            ' once.
            If Not RetFFs.Contains(drFf.Try("FonteFinanciamento", "0")) Then
                RetFFs.Add(drFf.Try("FonteFinanciamento", "0"))
            End If
        Next

        Return RetFFs

    End Function


    ''' <summary>
    ''' Returns a map from activity primary key to activity name, read from TabelaActividade with no
    ''' school or year filter.
    ''' </summary>
    Public Function GetAtividadesInovarPessoal() As Dictionary(Of Integer, String)

        Dim RetAtividades As New Dictionary(Of Integer, String)

        If Not UtilService.CheckUsamProgramaInovarPessoal() Then
            Return RetAtividades
        End If

        Dim dt As DataSet = DB.Select(TabelaActividade.Columns.Pk_Actividade, TabelaActividade.Columns.Actividade).From(TabelaActividade.Schema).ExecuteDataSet()

        For Each row As DataRow In dt.Tables(0).Rows
            ' Dictionary.Add throws on a repeated key, so this relies on Pk_Actividade values
            ' being distinct.
            RetAtividades.Add(CInt(row("Pk_Actividade")), CStr(row("Actividade")))
        Next

        Return RetAtividades

    End Function

#End Region

#Region "Totais"

    ''' <summary>
    ''' Função que devolve o total ano anterior,valor das guias pagas em determinado mês,ano
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="MesInicio"></param>
    ''' <param name="MesFim"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTotalGuiasAnoAnteriorPagasEsteAno(IDEscola As Integer, MesInicio As Integer, MesFim As Integer, AnoEconomico As Integer) As Double

        ' Returns 0 rather than querying when the Pessoal program is not in use.
        If Not UseProgramaInovarPessoal() Then
            Return 0
        End If
        Dim sSQL As String = ""
        AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

        ' SubSonic builds only the SELECT SUM ... FROM part; the WHERE clause is appended as raw
        ' text.
        sSQL = DB.Select("SUM(" & GuiasVencimento.Columns.Valor & ")").From(GuiasVencimento.Schema).BuildSqlStatement()
        ' From 2019 on, every slip dated in any earlier year counts; before 2019 only the two
        ' preceding years do. Example: AnoEconomico 2018 covers slips dated 2016 or 2017, while
        ' 2020 covers slips dated 2019 or earlier, in both cases paid in the economic year.
        If AnoEconomico >= 2019 Then
            sSQL &= "WHERE (" & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (YEAR(" & GuiasVencimento.Columns.DataGuia & ") < @AnoEconomico) "
        Else
            ' The two years are computed in VB and written into the SQL as literals.
            sSQL &= "WHERE (" & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (YEAR(" & GuiasVencimento.Columns.DataGuia & ") IN (" & (AnoEconomico - 2) & ", " & (AnoEconomico - 1) & ")) "
        End If

        sSQL &= "AND (YEAR(" & GuiasVencimento.Columns.DataPagamento & ") = @AnoEconomico) "
        ' The payment-month range is inclusive at both ends; MesInicio 1 and MesFim 3 cover
        ' payments made from January to March.
        sSQL &= "AND (MONTH(" & GuiasVencimento.Columns.DataPagamento & ") >= @MesInicio) AND (MONTH(" & GuiasVencimento.Columns.DataPagamento & ") <= @MesFim) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))

        ' A SUM with no matching rows still returns one row holding NULL, so the DBNull check is
        ' what turns an empty result into 0.
        If dt.Rows.Count <> 0 Then
            If Not dt.Rows(0)(0) Is DBNull.Value Then
                Return UtilService.Arredonda(CDbl(dt.Rows(0)(0)), 2)
            End If
        End If

        Return 0

    End Function


    ''' <summary>
    ''' Função que devolve o total do ano corrente pagas no mesmo ano,valor das guias pagas em determinado ano
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Public Function GetTotalGuiasCorrenteAnoPagasEsteAno(IDEscola As Integer, AnoEconomico As Integer) As Double

        If Not UseProgramaInovarPessoal() Then
            Return 0
        End If
        Dim sSQL As String = ""
        ' Counts slips dated in the year that were also paid in the same year, with no month
        ' filter.
        AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

        sSQL = DB.Select("SUM(" & GuiasVencimento.Columns.Valor & ")").From(GuiasVencimento.Schema).BuildSqlStatement()
        sSQL &= "WHERE (" & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (YEAR(" & GuiasVencimento.Columns.DataGuia & ") = @AnoEconomico) AND (YEAR(" & GuiasVencimento.Columns.DataPagamento & ") = @AnoEconomico)"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        If dt.Rows.Count <> 0 Then
            If Not dt.Rows(0)(0) Is DBNull.Value Then
                Return UtilService.Arredonda(CDbl(dt.Rows(0)(0)), 2)
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Sums slip values per slip month for one school, civil year and funding source, then adds
    ''' only the months listed in LMesesPagosFolhas; when that list is Nothing the result is 0.
    ''' </summary>
    Public Function GetValorTotalGuiasMesAno(ByVal IDEscola As Integer, ByVal Ano As Integer, MesInicio As Integer, MesFim As Integer, FonteFinanc As String, SoIRS As Boolean, Optional LMesesPagosFolhas As List(Of Integer) = Nothing) As Double

        If Not UseProgramaInovarPessoal() Then
            Return 0
        End If
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        Dim sSQL As String = ""
        Dim tot As Double = 0

        ' Grouping by MONTH(DataGuia) returns one subtotal per month, so the caller's list can
        ' select individual months.
        sSQL = "SELECT SUM(" & Tables.GuiasVencimento & "." & GuiasVencimento.Columns.Valor & ") AS Total, MONTH(" & GuiasVencimento.Columns.DataGuia & ") AS Mes "
        sSQL &= "FROM " & Tables.GuiasVencimento & "  INNER JOIN "
        sSQL &= " " & Tables.Desconto & " ON " & GuiasVencimento.Columns.Fk_Desconto & " = " & Desconto.Columns.Pk_Desconto & " "
        sSQL &= "WHERE (" & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & GuiasVencimento.Columns.AnoCivil & " = @Ano) AND (" & GuiasVencimento.Columns.FonteFinanciamento & " = @FonteFinanc) AND (YEAR(" & GuiasVencimento.Columns.DataGuia & ") = @Ano) "
        sSQL &= "AND (MONTH(" & GuiasVencimento.Columns.DataGuia & ") >= @MesInicio) AND (MONTH(" & GuiasVencimento.Columns.DataGuia & ") <= @MesFim) "

        ' SoIRS keeps only deduction types 5 and 555; otherwise those two types are excluded, so
        ' the two calls split the same slips into disjoint totals.
        If SoIRS Then
            sSQL &= "AND (" & Desconto.Columns.TipoDesconto & " IN (5, 555)) "
        Else
            sSQL &= "AND (" & Desconto.Columns.TipoDesconto & " NOT IN (5, 555)) "
        End If

        sSQL &= "GROUP BY MONTH(" & GuiasVencimento.Columns.DataGuia & ")"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FonteFinanc", FonteFinanc), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))

        For Each dr As DataRow In dt.Rows
            ' Example: monthly rows 1 → 100, 2 → 200 and 3 → 50 with the list {1, 3} give 150.
            If Not LMesesPagosFolhas Is Nothing Then
                If LMesesPagosFolhas.Contains(CInt(dr("Mes"))) Then
                    tot += CDbl(dr("Total"))
                End If
            End If
        Next

        Return UtilService.Arredonda(tot, 2)

    End Function


    ''' <summary>
    ''' Returns one tuple per funding source with a nonzero total: source primary key, source number
    ''' and total of the FF111, FF123 or FF242 slip column for slips dated in the month. IDEscola is
    ''' not used in either query.
    ''' </summary>
    Public Function GetValorTotalGuiasMesAno(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer) As List(Of Tuple(Of Integer, String, Double))

        Dim ts As New TabelasService
        Dim LValores As New List(Of Tuple(Of Integer, String, Double))

        Ano = UtilService.GetAnoCivilCorreto(Ano)

        Dim sSQL As String = ""
        Dim LMeses As New List(Of Integer)
        'Vamos verificar se há algum adicional e se todas as folhas do adicional já foram pagas
        'Se houver das quais não têm folha de pagamento calculada, não devemos lançar as guias desse Adicional
        sSQL = "SELECT ISNULL(" & GuiasVencimento.MesAdicionalColumn.QualifiedName & ",0) AS MesAdic "
        sSQL &= "FROM " & Tables.GuiasVencimento & " "
        sSQL &= "WHERE (MONTH(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Mes) AND (YEAR(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Ano) "
        sSQL &= "GROUP BY " & GuiasVencimento.MesAdicionalColumn.QualifiedName & " "
        Dim dtMeses As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Mes", Mes), SQL.Parameter("Ano", Ano))
        For Each drMeses As DataRow In dtMeses.Rows
            Dim Mes1 = drMeses.Try("MesAdic", 0)
            'Guias não associadas a folhas, não são de Adicional, portanto deve-se ignorar
            If Mes1 = 0 Then
                Continue For
            End If
            ' An additional month whose pay sheets CheckFolhasVencimentosPagas does not confirm as
            ' paid is collected, so its slips are excluded below.
            If Not CheckFolhasVencimentosPagas(IDEscola, Ano, Mes1, Mes) Then
                LMeses.Add(Mes1)
            End If
        Next

        sSQL = "SELECT SUM(" & GuiasVencimento.FF111ValorColumn.QualifiedName & ") AS TotalFF111, SUM(" & GuiasVencimento.FF123ValorColumn.QualifiedName & ") AS TotalFF123, SUM(" & GuiasVencimento.FF242ValorColumn.QualifiedName & ") AS TotalFF242 "
        sSQL &= "FROM " & Tables.GuiasVencimento & " "
        sSQL &= "WHERE (MONTH(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Mes) AND (YEAR(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Ano) "
        If LMeses.Count > 0 Then
            ' Null MesAdicional becomes 0, and 0 is never collected, so ordinary slips always stay
            ' in the totals.
            sSQL &= "AND (ISNULL(" & GuiasVencimento.MesAdicionalColumn.QualifiedName & ",0) NOT IN " & UtilService.BuildIN(LMeses, "") & ") "
        End If

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Mes", Mes), SQL.Parameter("Ano", Ano))

        ' Without GROUP BY the SUM query returns a single row, and the 0.0 defaults cover columns
        ' whose sum is null.
        If dt.Rows.Count > 0 Then

            Dim FF111 = dt.Rows(0).Try("TotalFF111", 0.0)
            Dim FF123 = dt.Rows(0).Try("TotalFF123", 0.0)
            Dim FF242 = dt.Rows(0).Try("TotalFF242", 0.0)

            ' A zero total produces no tuple, so the list holds between zero and three entries.
            If Not FF111 = 0 Then
                LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_111(Ano, "")), FFService.GetFF_111(Ano, ""), UtilService.Arredonda(FF111, 2)))
            End If

            If Not FF123 = 0 Then
                ' From 2021 on, the FF123 number comes from GetFF_123_ExtraPessoal, which also
                ' depends on the month; earlier years use GetFF_123.
                If Ano >= 2021 Then
                    LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")), FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""), UtilService.Arredonda(FF123, 2)))
                Else
                    LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, "")), FFService.GetFF_123(Ano, ""), UtilService.Arredonda(FF123, 2)))
                End If
            End If

            If Not FF242 = 0 Then
                ' The FF242 column total is listed under the funding-source number returned by
                ' GetFF_243.
                LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_243(Ano, "")), FFService.GetFF_243(Ano, ""), UtilService.Arredonda(FF242, 2)))
            End If

        End If

        Return LValores

    End Function

    ''' <summary>
    ''' Like the monthly version, but covers the whole year and groups by deduction type, slip date
    ''' and additional month. Each group yields a tuple per nonzero column: source key, source
    ''' number, TipoDesconto, slip date, total and MesAdicional. Mes only affects the FF123 number
    ''' from 2021 on.
    ''' </summary>
    Public Function GetValorTotalGuiasAno_ComTipoDescontoEData(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer) As List(Of Tuple(Of Integer, String, Integer, Date, Double, Integer))

        Dim ts As New TabelasService
        Dim LValores As New List(Of Tuple(Of Integer, String, Integer, Date, Double, Integer))

        Ano = UtilService.GetAnoCivilCorreto(Ano)

        Dim sSQL As String = "SELECT SUM(" & GuiasVencimento.FF111ValorColumn.QualifiedName & ") AS TotalFF111, SUM(" & GuiasVencimento.FF123ValorColumn.QualifiedName & ") AS TotalFF123, SUM(" & GuiasVencimento.FF242ValorColumn.QualifiedName & ") AS TotalFF242 "
        sSQL &= ", " & Desconto.TipoDescontoColumn.QualifiedName & ", " & GuiasVencimento.DataGuiaColumn.QualifiedName & ", " & GuiasVencimento.MesAdicionalColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.GuiasVencimento & " inner join " & Tables.Desconto & " ON " & GuiasVencimento.Fk_DescontoColumn.QualifiedName & " = " & Desconto.Pk_DescontoColumn.QualifiedName & " "
        sSQL &= "WHERE (YEAR(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @Ano) "
        ' Grouping by the full DataGuia value keeps slips dated on different days of the same
        ' month as separate groups.
        sSQL &= "GROUP BY " & Desconto.TipoDescontoColumn.QualifiedName & ", " & GuiasVencimento.DataGuiaColumn.QualifiedName & ", " & GuiasVencimento.MesAdicionalColumn.QualifiedName & " "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Ano", Ano))

        For Each dr As DataRow In dt.Rows
            Dim FF111 = dr.Try("TotalFF111", 0.0)
            Dim FF123 = dr.Try("TotalFF123", 0.0)
            Dim FF242 = dr.Try("TotalFF242", 0.0)

            If Not FF111 = 0 Then
                ' A missing DataGuia falls back to 1 January 1900, and .Date drops any time part
                ' so the tuple holds only the day.
                LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_111(Ano, "")), FFService.GetFF_111(Ano, ""), dr.Try("TipoDesconto", 0), dr.Try("DataGuia", New Date(1900, 1, 1)).Date, UtilService.Arredonda(FF111, 2), dr.Try("MesAdicional", 0)))
            End If
            If Not FF123 = 0 Then
                If Ano >= 2021 Then
                    LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")), FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""), dr.Try("TipoDesconto", 0), dr.Try("DataGuia", New Date(1900, 1, 1)).Date, UtilService.Arredonda(FF123, 2), dr.Try("MesAdicional", 0)))
                Else
                    LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, "")), FFService.GetFF_123(Ano, ""), dr.Try("TipoDesconto", 0), dr.Try("DataGuia", New Date(1900, 1, 1)).Date, UtilService.Arredonda(FF123, 2), dr.Try("MesAdicional", 0)))
                End If
            End If
            If Not FF242 = 0 Then
                LValores.Add(Tuple.Create(ts.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_243(Ano, "")), FFService.GetFF_243(Ano, ""), dr.Try("TipoDesconto", 0), dr.Try("DataGuia", New Date(1900, 1, 1)).Date, UtilService.Arredonda(FF242, 2), dr.Try("MesAdicional", 0)))
            End If
        Next

        Return LValores

    End Function

    ''' <summary>
    ''' Like GetValorTotalGuiasMesAno, but it counts only slips paid in the same civil year and
    ''' selects months by payment month instead of slip month.
    ''' </summary>
    Public Function GetValorTotalGuiasPagasMesAno(ByVal IDEscola As Integer, ByVal Ano As Integer, MesInicio As Integer, MesFim As Integer, FonteFinanc As String, SoIRS As Boolean, Optional LMesesPagosFolhas As List(Of Integer) = Nothing) As Double
        If Not UseProgramaInovarPessoal() Then
            Return 0
        End If
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        Dim sSQL As String = ""
        Dim tot As Double = 0

        sSQL = "SELECT SUM(" & Tables.GuiasVencimento & "." & GuiasVencimento.Columns.Valor & ") AS Total, MONTH(" & GuiasVencimento.Columns.DataGuia & ") AS Mes, MONTH(" & GuiasVencimento.Columns.DataPagamento & ") AS MesPagamento "
        sSQL &= "FROM " & Tables.GuiasVencimento & "  INNER JOIN "
        sSQL &= " " & Tables.Desconto & " ON " & GuiasVencimento.Columns.Fk_Desconto & " = " & Desconto.Columns.Pk_Desconto & " "
        sSQL &= "WHERE (" & GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & GuiasVencimento.Columns.AnoCivil & " = @Ano) AND (" & GuiasVencimento.Columns.FonteFinanciamento & " = @FonteFinanc) AND (YEAR(" & GuiasVencimento.Columns.DataGuia & ") = @Ano) "
        sSQL &= "AND (MONTH(" & GuiasVencimento.Columns.DataGuia & ") >= @MesInicio) AND (MONTH(" & GuiasVencimento.Columns.DataGuia & ") <= @MesFim) "
        ' The year is written as a literal here, while the same value is also bound as @Ano; Ano
        ' is an Integer, so only digits reach the SQL.
        sSQL &= "AND (YEAR(" & GuiasVencimento.Columns.DataPagamento & ") = " & Ano & ")  "
        If SoIRS Then
            sSQL &= "AND (" & Desconto.Columns.TipoDesconto & " IN (5, 555)) "
        Else
            sSQL &= "AND (" & Desconto.Columns.TipoDesconto & " NOT IN (5, 555)) "
        End If
        sSQL &= "GROUP BY MONTH(" & GuiasVencimento.Columns.DataGuia & "), MONTH(" & GuiasVencimento.Columns.DataPagamento & ")"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FonteFinanc", FonteFinanc), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))

        For Each dr As DataRow In dt.Rows
            ' Rows without a payment month are skipped before the month lookup.
            If dr("MesPagamento") Is DBNull.Value Then
                Continue For
            End If
            If Not LMesesPagosFolhas Is Nothing Then
                ' Example: a slip dated in March and paid in April is added only if 4 is in
                ' LMesesPagosFolhas.
                If LMesesPagosFolhas.Contains(dr.Try("MesPagamento", 0)) Then
                    tot += CDbl(dr("Total"))
                End If
            End If
        Next

        Return UtilService.Arredonda(tot, 2)

    End Function

#End Region

End Class
End Namespace
