' Builds the payroll side of a funds-request export for one year. Two SQL queries are assembled as
' strings and run against either the given connection string or the default Pessoal connection.
' The results are folded into DTOs. The first query yields employer totals per funding source and
' month code, which become dtoVencEntPatronal entries. The second yields per-employee totals,
' abonos and descontos, which become dtoVencFuncAbDesc entries keyed by FK_Pessoal. Both queries
' share the same list of month codes and the same @Ano parameter, and both results are wrapped
' together in one dtoVencExpReqFundosPessoal, whose classes sit in the EXP_POCE region below.
Imports System.Web
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ExpRequisicaoFundos

    ''' <summary>
    ''' Returns both lists even when a query yields no rows, in which case that list is empty. The
    ''' month codes built from LMesesAdic drive every IN filter, and Ano is the only bound
    ''' parameter.
    ''' </summary>
    Public Function GetListaAbonosDescontos_DosVencimentos(Ano As Integer, Mes As Integer, LMesesAdic As List(Of Integer), Cnn As String) As dtoVencExpReqFundosPessoal
        Dim LEntidade As New List(Of dtoVencEntPatronal)
        Dim LFuncionarios As New List(Of dtoVencFuncAbDesc)
        Dim strSQL As String = ""
        ' Supplies Map_Abono_Desc_IGEFE, which turns an abono type (with Retroactivo and
        ' CodigoInterno) or a desconto type into the code string stored on each detail line.
        Dim objJS As New ContabilidadeDAL.EXP_POCE.JS_DetalheReqFundosPessoal
        Dim LMeses As New List(Of Integer)

        ' Each month code is the decimal text of MesAdic followed by Mes, parsed back to an
        ' integer: MesAdic 1 with Mes 3 gives "13" and 13, and MesAdic 10 with Mes 12 gives 1012.
        ' Only these combined codes are queried; Mes on its own is never added.
        For Each MesAdic As Integer In LMesesAdic
            Dim MesCod As Integer = CInt(MesAdic & Mes)
            LMeses.Add(MesCod)
        Next

        ' Five SELECTs share one column layout so they can be combined with UNION, and each branch
        ' fills exactly one value column and casts the others to 0. The four RequisicaoFundos
        ' branches differ in TabelaRubricas.TipoAbono (14, 15, 16, 24) and target column, and the
        ' first two also require Entidade <> 0. The Activ*Valor columns are wrapped in ISNULL so a
        ' null column counts as 0 instead of nulling the whole sum.
        strSQL = "SELECT  RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes, SUM(ISNULL(RequisicaoFundosRubricas.Activ190Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ191Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ192Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ197Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ198Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ199Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ957Valor, 0)) "
        strSQL &= "AS ValorCGA, CAST(0 AS Float) AS ValorSS, CAST(0 AS Float) AS OutrasPensoes, CAST(0 AS FLOAT) AS OutrasPensoesManual, CAST(0 AS FLOAT) AS ValorADSE "
        strSQL &= "FROM RequisicaoFundos INNER JOIN "
        strSQL &= "RequisicaoFundosRubricas ON RequisicaoFundos.PK_RequisicaoFundos = RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        strSQL &= "TabelaRubricas ON RequisicaoFundosRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
        strSQL &= "WHERE (RequisicaoFundos.DeletedOn IS NULL) AND (TabelaRubricas.Entidade <> 0) AND (TabelaRubricas.TipoAbono = 14) AND (RequisicaoFundos.Ano = @Ano) AND (RequisicaoFundos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "GROUP BY RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes "
        strSQL &= "UNION "
        strSQL &= "SELECT  RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes, CAST(0 AS Float) AS ValorCGA, SUM(ISNULL(RequisicaoFundosRubricas.Activ190Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ191Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ192Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ197Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ198Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ199Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ957Valor, 0)) AS ValorSS, CAST(0 AS Float) AS OutrasPensoes, CAST(0 AS FLOAT) AS OutrasPensoesManual, CAST(0 AS FLOAT) AS ValorADSE "
        strSQL &= "FROM RequisicaoFundos INNER JOIN "
        strSQL &= "RequisicaoFundosRubricas ON RequisicaoFundos.PK_RequisicaoFundos = RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        strSQL &= "TabelaRubricas ON RequisicaoFundosRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
        strSQL &= "WHERE (RequisicaoFundos.DeletedOn IS NULL) AND (TabelaRubricas.Entidade <> 0) AND (TabelaRubricas.TipoAbono = 15) AND (RequisicaoFundos.Ano = @Ano) AND (RequisicaoFundos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "GROUP BY RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes "
        strSQL &= "UNION "
        strSQL &= "SELECT  RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes, CAST(0 AS Float) AS ValorCGA, CAST(0 AS Float) AS ValorSS, SUM(ISNULL(RequisicaoFundosRubricas.Activ190Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ191Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ192Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ197Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ198Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ199Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ957Valor, 0)) AS OutrasPensoes, CAST(0 AS FLOAT) AS OutrasPensoesManual, CAST(0 AS FLOAT) AS ValorADSE "
        strSQL &= "FROM RequisicaoFundos INNER JOIN "
        strSQL &= "RequisicaoFundosRubricas ON RequisicaoFundos.PK_RequisicaoFundos = RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        strSQL &= "TabelaRubricas ON RequisicaoFundosRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
        strSQL &= "WHERE (RequisicaoFundos.DeletedOn IS NULL) AND (TabelaRubricas.TipoAbono = 16) AND (RequisicaoFundos.Ano = @Ano) AND (RequisicaoFundos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "GROUP BY RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes "
        strSQL &= "UNION "
        ' This branch reads extra values from the payroll sheet tables instead of
        ' RequisicaoFundos, keeps only descriptions whose FK_Vinculo is negative, and is the only
        ' source of OutrasPensoesManual.
        strSQL &= "SELECT folhasvencimentos.FonteFinanciamento, folhasvencimentos.Mes, CAST(0 AS Float) AS ValorCGA, CAST(0 AS Float) AS ValorSS, CAST(0 AS Float) AS OutrasPensoes, SUM(FolhaVencDescRubVencExtra.ValorExtra) AS OutrasPensoesManual, CAST(0 AS FLOAT) AS ValorADSE "
        strSQL &= "FROM FolhaVencDescRubVencExtra "
        strSQL &= "inner join FolhasVencimentosDescricaoRubricas on PK_FolhasVencimentosDescricaoRubricas = FK_FolhaVencDescrRubr "
        strSQL &= "inner join FolhasVencimentosDescricao on PK_FolhasVencimentosDescricao = FK_FolhaVencimentosDescricao "
        strSQL &= "inner join folhasvencimentos on pk_folhasvencimentos = fk_folhavencimentos "
        strSQL &= "where (folhasvencimentos.Ano = @Ano) and (FolhasVencimentosDescricao.FK_Vinculo < 0) AND (folhasvencimentos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "group by folhasvencimentos.FonteFinanciamento, folhasvencimentos.Mes "
        strSQL &= "UNION "
        strSQL &= "SELECT  RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes, CAST(0 AS Float) AS ValorCGA, CAST(0 AS Float) AS ValorSS, CAST(0 AS FLOAT) AS OutrasPensoes, CAST(0 AS FLOAT) AS OutrasPensoesManual, "
        strSQL &= "SUM(ISNULL(RequisicaoFundosRubricas.Activ190Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ191Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ192Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ197Valor, 0) "
        strSQL &= "+ ISNULL(RequisicaoFundosRubricas.Activ198Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ199Valor, 0) + ISNULL(RequisicaoFundosRubricas.Activ957Valor, 0)) AS ValorADSE "
        strSQL &= "FROM RequisicaoFundos INNER JOIN "
        strSQL &= "RequisicaoFundosRubricas ON RequisicaoFundos.PK_RequisicaoFundos = RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        strSQL &= "TabelaRubricas ON RequisicaoFundosRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
        strSQL &= "WHERE (RequisicaoFundos.DeletedOn IS NULL) AND (TabelaRubricas.TipoAbono = 24) AND (RequisicaoFundos.Ano = @Ano) AND (RequisicaoFundos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "GROUP BY RequisicaoFundos.FonteFinanciamento, RequisicaoFundos.Mes "

        Dim dtEntidade As New DataTable
        ' An empty Cnn selects the default Pessoal connection string, and any other value is used
        ' as the connection string itself. The second query repeats the same choice.
        If Cnn <> "" Then
            dtEntidade = SQL.Q(Cnn, strSQL, SQL.Parameter("Ano", Ano))
        Else
            dtEntidade = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSQL, SQL.Parameter("Ano", Ano))
        End If

        If dtEntidade.Rows.Count > 0 Then
            ' Every distinct funding source is paired with every distinct month code, so pairs
            ' that never occur together in the result are visited too; their sums stay 0 and the
            ' keep test below drops them.
            Dim LFF As List(Of Integer) = dtEntidade.Distinct("FonteFinanciamento").ToList
            Dim LMes As List(Of Integer) = dtEntidade.Distinct("Mes").ToList
            For Each iMes As Integer In LMes
                For Each iFF As Integer In LFF
                    Dim ValorSS As Decimal = 0
                    Dim ValorCGA As Decimal = 0
                    Dim OutrasPensoes As Decimal = 0
                    Dim OutrasPensoesManual As Decimal = 0
                    Dim ValorADSE As Decimal = 0
                    ' The filter is built from integers, so no quoting is needed. Because each
                    ' UNION branch puts its total in a different column, summing every column
                    ' across the matched rows merges up to five rows into one set of totals.
                    Dim rows As DataRow() = dtEntidade.Select("FonteFinanciamento = " & iFF & " AND Mes = " & iMes & "")
                    For Each row As DataRow In rows
                        ValorSS += row.Try(Of Decimal)("ValorSS", 0)
                        ValorCGA += row.Try(Of Decimal)("ValorCGA", 0)
                        ValorADSE += row.Try(Of Decimal)("ValorADSE", 0)
                        OutrasPensoes += row.Try(Of Decimal)("OutrasPensoes", 0)
                        OutrasPensoesManual += row.Try(Of Decimal)("OutrasPensoesManual", 0)
                    Next
                    ' A pair is kept when CGA, SS or OutrasPensoes is non-zero, or when the manual
                    ' value is non-zero; ValorADSE alone does not qualify. Example: CGA 0, SS 0,
                    ' OutrasPensoes 0, manual 0 and ADSE 40 is skipped, while ADSE 40 with SS 5 is
                    ' kept and carries both.
                    If Not (ValorCGA = 0 AndAlso ValorSS = 0 AndAlso OutrasPensoes = 0) OrElse OutrasPensoesManual <> 0 Then
                        ' The constructor takes CGA, SS, OutrasPensoes, manual and ADSE in that
                        ' order, and each value goes through UtilService.Arredonda with 2 before
                        ' it is stored.
                        LEntidade.Add(New dtoVencEntPatronal(iFF, iMes, New dtoVencEntPatronaleOutrasPensoesValores(UtilService.Arredonda(ValorCGA, 2), UtilService.Arredonda(ValorSS, 2), UtilService.Arredonda(OutrasPensoes, 2), UtilService.Arredonda(OutrasPensoesManual, 2), UtilService.Arredonda(ValorADSE, 2))))
                    End If
                Next
            Next
        End If

        ' This query returns one row per employee, month code, funding source and kind of amount.
        ' The first branch gives the summed TotalReceber with TipoAbono -1 and zero abono and
        ' desconto. The second gives abonos grouped by rubric type, Retroactivo and CodigoInterno,
        ' and the third gives descontos grouped by TipoDesconto. The last two apply the month
        ' filter and drop zero sums in HAVING, after grouping. The first two branches are joined
        ' with UNION, which removes fully identical rows, and the third is appended with UNION
        ' ALL, which keeps them.
        strSQL = "SELECT Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.FonteFinanciamento, SUM(Vencimentos.TotalReceber) AS TotalReceber, CAST(0 AS FLOAT) AS TotalAbono, -1 AS TipoAbono, CAST(0 AS BIT) AS Retroactivo, CAST(0 AS FLOAT) AS TotalDesconto, 0 AS TipoDesconto, CAST('' AS VARCHAR(50)) AS CodigoInterno "
        strSQL &= "FROM Vencimentos "
        strSQL &= "WHERE (Vencimentos.Ano = @Ano) AND (Vencimentos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") "
        strSQL &= "GROUP BY Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.FonteFinanciamento "
        strSQL &= "UNION "
        strSQL &= "SELECT Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.FonteFinanciamento, 0 AS TotalReceber, SUM(VencimentosAbonos.Valor) AS TotalAbono, TabelaRubricas.TipoAbono, TabelaRubricas.Retroactivo, 0.0 AS TotalDesconto, 0 AS TipoDesconto, TabelaRubricas.CodigoInterno "
        strSQL &= "FROM VencimentosAbonos INNER JOIN "
        strSQL &= "Vencimentos ON VencimentosAbonos.FK_Vencimento = Vencimentos.PK_Vencimento INNER JOIN "
        strSQL &= "TabelaRubricas ON VencimentosAbonos.FK_Abono = TabelaRubricas.Pk_TabelaRubrica "
        strSQL &= "WHERE (Vencimentos.Ano = @Ano) "
        strSQL &= "GROUP BY Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.FonteFinanciamento, TabelaRubricas.TipoAbono, TabelaRubricas.Retroactivo, TabelaRubricas.CodigoInterno "
        strSQL &= "HAVING (Vencimentos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") AND (SUM(VencimentosAbonos.Valor) <> 0) "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.FonteFinanciamento, 0 AS TotalReceber, 0.0 AS TotalAbono, 0 AS TipoAbono, 0 AS Retroactivo, SUM(VencimentosDescontos.Valor) AS TotalDesconto, Descontos.TipoDesconto, CAST('' AS VARCHAR(50)) AS CodigoInterno "
        strSQL &= "FROM Vencimentos INNER JOIN "
        strSQL &= "VencimentosDescontos ON Vencimentos.PK_Vencimento = VencimentosDescontos.FK_Vencimento INNER JOIN "
        strSQL &= "Descontos ON VencimentosDescontos.FK_Desconto = Descontos.PK_Desconto "
        strSQL &= "WHERE (Vencimentos.Ano = @Ano) "
        strSQL &= "GROUP BY Vencimentos.FK_Pessoal, Vencimentos.Mes, Vencimentos.TotalAbonos, Vencimentos.FonteFinanciamento, Descontos.TipoDesconto "
        strSQL &= "HAVING (Vencimentos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") AND (SUM(VencimentosDescontos.Valor) <> 0) "

        Dim dtFunc As New DataTable
        If Cnn <> "" Then
            dtFunc = SQL.Q(Cnn, strSQL, SQL.Parameter("Ano", Ano))
        Else
            dtFunc = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSQL, SQL.Parameter("Ano", Ano))
        End If

        If dtFunc.Rows.Count > 0 Then
            Dim LPessoal As List(Of Integer) = dtFunc.ColumnAsList("FK_Pessoal")
            ' Employees are handled one at a time. For each, months and funding sources are
            ' collected from that employee's own rows, so the cross product below only uses values
            ' the employee actually has.
            For Each iPessoal As Integer In LPessoal.Distinct.ToList
                Dim rowsPessoal As DataRow() = dtFunc.Select("FK_Pessoal = " & iPessoal & "")
                Dim LMesesPessoal As New List(Of Integer)
                Dim LFFPessoal As New List(Of Integer)
                For Each row As DataRow In rowsPessoal
                    Dim iMesRow As Integer = row.Try("Mes", 0)
                    Dim iFFRow As Integer = row.Try("FonteFinanciamento", 0)
                    If Not LMesesPessoal.Contains(iMesRow) Then LMesesPessoal.Add(iMesRow)
                    If Not LFFPessoal.Contains(iFFRow) Then LFFPessoal.Add(iFFRow)
                Next
                Dim LDetalhe As New List(Of dtoVencFuncFF)
                For Each iMes As Integer In LMesesPessoal
                    For Each iFF As Integer In LFFPessoal
                        Dim LAbonos As New List(Of dtoVencFuncAb)
                        Dim LDescontos As New List(Of dtoVencFuncDesc)
                        Dim TotalReceber As Decimal = 0
                        ' A combination with no rows leaves both lists empty and is skipped by the
                        ' count check after the loop.
                        Dim rowsDetalhe As DataRow() = dtFunc.Select("FK_Pessoal = " & iPessoal & " AND Mes = " & iMes & " AND FonteFinanciamento = " & iFF & "")
                        For Each rowDetalhe As DataRow In rowsDetalhe
                            ' TotalReceber is non-zero only on the first branch's row and is 0 on
                            ' abono and desconto rows, so adding it over all rows yields the
                            ' employee's base total for that month code and funding source.
                            TotalReceber += rowDetalhe.Try(Of Decimal)("TotalReceber", 0)
                            Dim TipoAbono As Integer = rowDetalhe.Try("TipoAbono", 0)
                            Dim TipoDesconto As Integer = rowDetalhe.Try("TipoDesconto", 0)
                            Dim Retroactivo As Boolean = rowDetalhe.Try(Of Boolean)("Retroactivo", False)
                            Dim TotalAbono As Decimal = UtilService.Arredonda(rowDetalhe.Try(Of Decimal)("TotalAbono", 0), 2)
                            Dim TotalDesconto As Decimal = UtilService.Arredonda(rowDetalhe.Try(Of Decimal)("TotalDesconto", 0), 2)
                            ' The TotalReceber row carries TipoAbono -1, so it also takes this
                            ' path and adds an abono entry of amount 0 with whatever code the
                            ' mapper returns for -1. Desconto rows carry TipoAbono 0 and fall
                            ' through to the ElseIf. As a result, any combination with a
                            ' TotalReceber row gets at least one abono and is kept.
                            If TipoAbono <> 0 Then
                                Dim CodAbonoIGEFE As String = objJS.Map_Abono_Desc_IGEFE(TipoAbono, Retroactivo, 0, rowDetalhe.Try(Of String)("CodigoInterno", ""))
                                LAbonos.Add(New dtoVencFuncAb(TipoAbono, CodAbonoIGEFE, TotalAbono))
                                ' Abonos mapped to code 318 or 122 are taken out of TotalReceber.
                                ' Example: TotalReceber 1000 with a 318 abono of 50 gives 950,
                                ' while the abono still appears in LAbonos at 50. Row order does
                                ' not change the result, since only sums are involved.
                                If {"318", "122"}.Contains(CodAbonoIGEFE) Then TotalReceber -= TotalAbono
                            ElseIf TipoDesconto <> 0 Then
                                Dim CodDescontoIGEFE As String = objJS.Map_Abono_Desc_IGEFE(0, False, TipoDesconto, "")
                                LDescontos.Add(New dtoVencFuncDesc(TipoDesconto, CodDescontoIGEFE, TotalDesconto))
                            End If
                        Next
                        If LAbonos.Count > 0 OrElse LDescontos.Count > 0 Then
                            LDetalhe.Add(New dtoVencFuncFF(iFF, iMes, UtilService.Arredonda(TotalReceber, 2), LAbonos, LDescontos))
                        End If
                    Next
                Next
                ' Each employee found in the rows gets an entry, even if LDetalhe ended up empty.
                LFuncionarios.Add(New dtoVencFuncAbDesc(iPessoal, LDetalhe))
            Next
        End If

        Return New dtoVencExpReqFundosPessoal(LEntidade, LFuncionarios)
    End Function

    ''' <summary>
    ''' Public fields only, with no constructor or logic; each field starts at its type's default of
    ''' 0 or Nothing.
    ''' </summary>
    Public Class DadosExpPessoal
        Public PKVencimento As Integer
        Public PKPessoal As Integer
        Public CodVinculo As Integer
        Public CodVinculo_V2 As Integer
        Public Indice As String
        Public Quantidade As Integer
        Public HorarioSemanal As Double
        Public HorarioCompleto As Double
        Public Tipo As String
        Public CodigoInterno As String
        Public NIF As String
        Public VencimentoBase As Double
        Public CategoriaProfissional As String
        Public Atividade As Integer
        Public InicioContrato As String
        Public FimContrato As String
        Public ClassifEconomica As String
        Public ValorRubrica As Double
    End Class

#Region "EXP_POCE"

    ''' <summary>
    ''' Holds the method's result: _Entidade holds the employer totals per funding source and month
    ''' code, and _Funcionarios holds the per-employee detail. The constructor stores the list
    ''' references as passed.
    ''' </summary>
    Public Class dtoVencExpReqFundosPessoal
        Property _Entidade As List(Of dtoVencEntPatronal)
        Property _Funcionarios As List(Of dtoVencFuncAbDesc)
        Sub New(Entidade As List(Of dtoVencEntPatronal), Funcionarios As List(Of dtoVencFuncAbDesc))
            _Entidade = Entidade
            _Funcionarios = Funcionarios
        End Sub
    End Class

    ''' <summary>
    ''' One employer entry per funding source and month code that passed the keep test, with its
    ''' amounts in a separate values object.
    ''' </summary>
    Public Class dtoVencEntPatronal
        Property _FFEntidade As Integer
        Property _MesEntidade As Integer
        Property _ValoresEntidade_e_OutrasPensoes As dtoVencEntPatronaleOutrasPensoesValores
        Sub New(FFEntidade As Integer, MesEntidade As Integer, ValoresEntidade_e_OutrasPensoes As dtoVencEntPatronaleOutrasPensoesValores)
            _FFEntidade = FFEntidade
            _MesEntidade = MesEntidade
            _ValoresEntidade_e_OutrasPensoes = ValoresEntidade_e_OutrasPensoes
        End Sub
    End Class
    ''' <summary>
    ''' Holds the amounts for one funding source and month code. The parameter order must match the
    ''' call that builds it, or the CGA, SS, pension and ADSE values would land in the wrong
    ''' properties.
    ''' </summary>
    Public Class dtoVencEntPatronaleOutrasPensoesValores
        Property _EntCGA As Decimal
        Property _EntSS As Decimal
        Property _OutrasPensoes As Decimal
        Property _OutrasPensoesRegistoManual As Decimal
        Property _EntADSE As Decimal
        Sub New(EntCGA As Decimal, EntSS As Decimal, OutrasPensoes As Decimal, OutrasPensoesRegistoManual As Decimal, EntADSE As Decimal)
            _EntCGA = EntCGA
            _EntSS = EntSS
            _OutrasPensoes = OutrasPensoes
            _OutrasPensoesRegistoManual = OutrasPensoesRegistoManual
            _EntADSE = EntADSE
        End Sub
    End Class

    Partial Public Class dtoVencFuncAb
        Property _TipoAbono As Integer
    End Class

    ''' <summary>
    ''' _Detalhe has one dtoVencFuncFF per month code and funding source that produced at least one
    ''' abono or desconto for the employee.
    ''' </summary>
    Public Class dtoVencFuncAbDesc
        Property _FKPessoal As Integer
        Property _Detalhe As List(Of dtoVencFuncFF)
        Sub New(FKPessoal As Integer, Detalhe As List(Of dtoVencFuncFF))
            _FKPessoal = FKPessoal
            _Detalhe = Detalhe
        End Sub
    End Class

#End Region

End Class
End Namespace
