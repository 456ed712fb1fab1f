' Validation checks on a partial ValidacaoService that compare accounting tables with an external
' inventory service and flag staff workload records that have no classes or subjects. Each check
' returns a list of DTOValidadorDadosGerais messages labelled by year and month. The two inventory
' checks follow the same path. They fetch months 1 to Mes of the year from
' OperNaoOrcamentaisService and index the returned items by a composite string key. They then
' query the matching accounting header and value tables joined together. Finally they report value
' mismatches, accounting rows with no inventory match, and inventory items with no accounting
' match. A missing or failed service response ends a check early with one message. The workload
' check runs two SQL queries in order and stops after the first if it already found problems.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALEnums
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal.Classes
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ValidacaoService
        ''' <summary>
        ''' Reconciles write-off values for AnoEconomico, months 1 through Mes, between the
        ''' inventory service and accounting. An empty list means no discrepancies were found or the
        ''' year is below 2016.
        ''' </summary>
        Private Function Check_ValoresAbatesInventario(AnoEconomico As Integer, Mes As Integer, EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            ' Years before 2016 short-circuit with an empty result, so neither the inventory
            ' endpoint nor the database is contacted.
            If (AnoEconomico < 2016) Then
                Return Res
            End If

            ' The year is bound as a parameter while Mes is concatenated as an integer, so the
            ' query keeps every month up to and including Mes, the same span as the 1 and Mes
            ' passed to the inventory call.
            Dim strWhere = "WHERE " & D_POCEAbateBens.AnoColumn.QualifiedName & "=@AnoEconomico AND " & D_POCEAbateBens.MesColumn.QualifiedName & "<=" & Mes
            Dim NaoOrcService As New OperNaoOrcamentaisService
            Dim apiResponse As APIResponse(Of List(Of DTOAbateBens)) = NaoOrcService.DevAbateBensInventario(AnoEconomico, 1, Mes, EndPointCIBE)
            ' A Nothing response is treated as a connection problem with the configured
            ' EndPointCIBE and yields a single "Inventário" message with no further checks.
            If (apiResponse Is Nothing) Then
                Res.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
                Return Res
            End If

            ' A response that arrives but reports failure surfaces its Status and Message text and
            ' likewise stops the check.
            If (apiResponse.Success = False) Then
                Res.Add(New DTOValidadorDadosGerais(0, "Inventário", apiResponse.Status.ToString() & ": " & apiResponse.Message))
                Return Res
            End If

            Dim dados As List(Of DTOAbateBens) = apiResponse.Dados
            ' Missing Dados is treated as an empty inventory, so every accounting row will then be
            ' reported as absent from the inventory.
            If dados Is Nothing Then
                dados = New List(Of DTOAbateBens)
            End If

            Dim strSQL As String = DB.Select(D_POCEAbateBens.AnoColumn.QualifiedName,
                                             D_POCEAbateBens.MesColumn.QualifiedName,
                                             D_POCEAbateBensValores.FkInventarioColumn.QualifiedName,
                                             D_POCEAbateBensValores.NumInventarioColumn.QualifiedName,
                                             D_POCEAbateBensValores.ValorAqColumn.QualifiedName,
                                             D_POCEAbateBensValores.CodNivel5Column.QualifiedName,
                                             D_POCEAbateBensValores.ValorLiquidoColumn.QualifiedName).From(D_POCEAbateBens.Schema) _
                                             .InnerJoin(D_POCEAbateBensValores.Fk_AbateBensColumn, D_POCEAbateBens.PK_POCEAbateBensColumn).BuildSqlStatement()

            ' strWhere is appended to the built select statement; the @AnoEconomico placeholder is
            ' bound later in the SQL.Q call.
            strSQL = strSQL & strWhere

            Dim dictListaInventario = New Dictionary(Of String, DTOAbateBens)
            Dim keys As String
            For Each item As DTOAbateBens In dados
                ' Composite key of year, month, inventory id, account and inventory number joined
                ' with '#', e.g. 2023, 5, 12, "4321", 77 gives "2023#5#12#4321#77". The accounting
                ' loop builds the same format, so any differing field leaves both sides unmatched.
                keys = item.Ano & "#" & item.Mes & "#" & item.IdInventario & "#" & item.CodNivel5 & "#" & item.NumInventario

                ' Only the first item for a key is kept for comparison; each later duplicate adds
                ' its own "dados repetidos" message.
                If dictListaInventario.ContainsKey(keys) Then
                    Dim Mensagem = "O Nº de Inventário " & item.NumInventario & ", com valor " & item.ValorAq.ToString("0.00") & ", Conta " & item.CodNivel5 & ", tem dados repetidos. Verifique se tem centro de custos repetidos."
                    ' PadLeft(2) pads with a space, so month 5 is shown as "Mês  5" and month 11
                    ' as "Mês 11".
                    Res.Add(New DTOValidadorDadosGerais(0, "Ano " & item.Ano & ", Mês " & item.Mes.ToString().PadLeft(2), Mensagem))
                Else
                    dictListaInventario.Add(keys, item)
                End If
            Next

            ' Runs the joined header/value query on the accounting connection. Each row's columns
            ' are then read through Try with fallback values of 0 or an empty string, and those
            ' values enter the key.
            Dim TableContab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade,
                                                    strSQL,
                                                    SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim TableContab_Anos = TableContab.Select(D_POCEAbateBens.Columns.Ano & "=" & AnoEconomico)
            Dim Meses As New List(Of Integer)
            If TableContab_Anos.Count > 0 Then
                Meses = TableContab_Anos.Distinct(D_POCEAbateBens.Columns.Mes).ToList
            End If

            Dim ListaCotacoesContabilidade = New List(Of String)
            For Each Cotacoes As DataRow In TableContab.Rows
                Dim CodAno As Integer = Cotacoes.Try(D_POCEAbateBens.Columns.Ano, 0)
                Dim CodMes As Integer = Cotacoes.Try(D_POCEAbateBens.Columns.Mes, 0)
                ' The ValorAq column feeds the local ValorLiquido, which is used only in the "not
                ' in inventory" message, while ValorAbate reads the ValorLiquido column that is
                ' compared with the inventory.
                Dim ValorLiquido As Double = Cotacoes.Try(Of Double)(D_POCEAbateBensValores.Columns.ValorAq, 0)
                Dim ValorAbate As Double = Cotacoes.Try(Of Double)(D_POCEAbateBensValores.Columns.ValorLiquido, 0)
                Dim numInventario As Integer = Cotacoes.Try(D_POCEAbateBensValores.Columns.NumInventario, 0)
                Dim codNivel5 As String = Cotacoes.Try(Of String)(D_POCEAbateBensValores.Columns.CodNivel5, "")
                Dim IdInventario As Integer = Cotacoes.Try(D_POCEAbateBensValores.Columns.FkInventario, 0)

                keys = CodAno & "#" & CodMes & "#" & IdInventario & "#" & codNivel5 & "#" & numInventario

                ' Every accounting key is recorded, matched or not, so the later pass can find
                ' inventory items that never appeared in accounting.
                ListaCotacoesContabilidade.Add(keys)

                If dictListaInventario.ContainsKey(keys) Then
                    Dim ValorInventario As DTOAbateBens = dictListaInventario.Item(keys)
                    ' Both sides are rounded to two decimals before comparing, so 10.004 and
                    ' 10.001 count as equal (10.00), while 10.004 and 10.006 differ (10.00 vs
                    ' 10.01).
                    If (Math.Round(ValorInventario.ValorLiquido, 2) <> Math.Round(ValorAbate, 2)) Then
                        Dim Mensagem = "O Nº de Inventário " & numInventario & ", conta " & codNivel5 & ", tem o valor de abate de " & ValorInventario.ValorLiquido.ToString("0.00") & " e na contabilidade está registado com " & ValorAbate.ToString("0.00")
                        Res.Add(New DTOValidadorDadosGerais(0, "Ano " & CodAno & ", Mês " & CodMes.ToString().PadLeft(2), Mensagem))
                    End If
                Else
                    ' An accounting row whose key is not in the inventory dictionary is reported
                    ' as missing there or altered, since a change in any key field breaks the
                    ' match.
                    Dim Mensagem = "O Nº de Inventário " & numInventario & ", com valor " & ValorLiquido.ToString("0.00") & ", Conta " & codNivel5 & ", não existe no inventário, ou foi alterado"
                    Res.Add(New DTOValidadorDadosGerais(0, "Ano " & CodAno & ", Mês " & CodMes.ToString().PadLeft(2), Mensagem))
                End If
            Next

            ' Dictionary keys are already unique; this pass keeps the inventory keys that no
            ' accounting row produced, and the loop below reports each one as missing from
            ' accounting.
            Dim Lista = dictListaInventario.Select(Function(x) x.Key).Distinct.ToList()
            Dim ValoresFilter = Lista.FindAll(Function(v) Not ListaCotacoesContabilidade.Exists(Function(p) p = v))

            For Each itemkey In ValoresFilter
                Dim itemInventario As DTOAbateBens = dictListaInventario.Item(itemkey)
                Dim Mensagem = "O Nº de Inventário " & itemInventario.NumInventario & ", com valor " & itemInventario.ValorAq.ToString("0.00") & ", Conta " & itemInventario.CodNivel5 & ", não existe na contabilidade, ou foi alterado"
                Res.Add(New DTOValidadorDadosGerais(0, "Ano " & itemInventario.Ano & ", Mês " & itemInventario.Mes.ToString().PadLeft(2), Mensagem))
            Next

            Return Res
        End Function


        ''' <summary>
        ''' Same reconciliation as the write-off check but for acquisitions, keyed by Pk_Inventario
        ''' and CodAquisicao and comparing the single Valor field.
        ''' </summary>
        Private Function Check_ValoresAquisicaoBensInventario(AnoEconomico As Integer, Mes As Integer, EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            If (AnoEconomico < 2016) Then
                Return Res
            End If

            Dim strWhere = "WHERE " & D_POCEAquisicaoBens.AnoColumn.QualifiedName & "=@AnoEconomico AND " & D_POCEAquisicaoBens.MesColumn.QualifiedName & "<=" & Mes
            Dim NaoOrcService As New OperNaoOrcamentaisService
            Dim apiResponse As APIResponse(Of List(Of DTOAquisicaoBens)) = NaoOrcService.DevAquisicaoBensInventario(AnoEconomico, 1, Mes, EndPointCIBE)
            If (apiResponse Is Nothing) Then
                Res.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
                Return Res
            End If

            If (apiResponse.Success = False) Then
                Res.Add(New DTOValidadorDadosGerais(0, "Inventário", apiResponse.Status.ToString() & ": " & apiResponse.Message))
                Return Res
            End If

            Dim dados As List(Of DTOAquisicaoBens) = apiResponse.Dados
            If dados Is Nothing Then
                dados = New List(Of DTOAquisicaoBens)
            End If

            Dim strSQL As String = DB.Select(D_POCEAquisicaoBens.AnoColumn.QualifiedName,
                                             D_POCEAquisicaoBens.MesColumn.QualifiedName,
                                             D_POCEAquisicaoBensValores.FkInventarioColumn.QualifiedName,
                                             D_POCEAquisicaoBensValores.NumInventarioColumn.QualifiedName,
                                             D_POCEAquisicaoBensValores.ValorColumn.QualifiedName,
                                             D_POCEAquisicaoBensValores.CodAquisicaoColumn.QualifiedName,
                                             D_POCEAquisicaoBensValores.DescricaoAquisicaoColumn.QualifiedName).From(D_POCEAquisicaoBens.Schema) _
                                             .InnerJoin(D_POCEAquisicaoBensValores.Fk_AquisicaoBensColumn, D_POCEAquisicaoBens.PK_POCEAquisicaoBensColumn).BuildSqlStatement()

            strSQL = strSQL & strWhere

            Dim dictListaInventario = New Dictionary(Of String, DTOAquisicaoBens)
            Dim keys As String
            For Each item As DTOAquisicaoBens In dados
                ' Key order matches the accounting key built from FkInventario and CodAquisicao
                ' below; e.g. 2023, 2, 8, "01", 40 gives "2023#2#8#01#40".
                keys = item.Ano & "#" & item.Mes & "#" & item.Pk_Inventario & "#" & item.CodAquisicao & "#" & item.NumInventario
                ' As with write-offs, the first item per key is the one compared, and each repeat
                ' only produces a duplicate message.
                If dictListaInventario.ContainsKey(keys) Then
                    Dim Mensagem = "O Nº de Inventário " & item.NumInventario & ", com valor " & item.Valor.ToString("0.00") & ", Tipo Aq. " & item.DescricaoAquisicao & ", tem dados repetidos."
                    Res.Add(New DTOValidadorDadosGerais(0, "Ano " & item.Ano & ", Mês " & item.Mes.ToString().PadLeft(2), Mensagem))
                Else
                    dictListaInventario.Add(keys, item)
                End If
            Next

            Dim TableContab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade,
                                                    strSQL,
                                                    SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim TableContab_Anos = TableContab.Select(D_POCEAquisicaoBens.Columns.Ano & "=" & AnoEconomico)
            Dim Meses As New List(Of Integer)
            If TableContab_Anos.Count > 0 Then
                Meses = TableContab_Anos.Distinct(D_POCEAquisicaoBens.Columns.Mes).ToList
            End If

            Dim ListaCotacoesContabilidade = New List(Of String)
            For Each Cotacoes As DataRow In TableContab.Rows
                Dim CodAno As Integer = Cotacoes.Try(D_POCEAquisicaoBens.Columns.Ano, 0)
                Dim CodMes As Integer = Cotacoes.Try(D_POCEAquisicaoBens.Columns.Mes, 0)
                ' Valor is the only amount read here; it serves both the comparison and the "not
                ' in inventory" message.
                Dim Valor As Double = Cotacoes.Try(Of Double)(D_POCEAquisicaoBensValores.Columns.Valor, 0)
                Dim codAquisicao As String = Cotacoes.Try(Of String)(D_POCEAquisicaoBensValores.Columns.CodAquisicao, "")
                Dim numInventario As Integer = Cotacoes.Try(D_POCEAquisicaoBensValores.Columns.NumInventario, 0)
                Dim DescricaoAquisicao As String = Cotacoes.Try(Of String)(D_POCEAquisicaoBensValores.Columns.DescricaoAquisicao, "")
                Dim IdInventario As Integer = Cotacoes.Try(D_POCEAquisicaoBensValores.Columns.FkInventario, 0)

                keys = CodAno & "#" & CodMes & "#" & IdInventario & "#" & codAquisicao & "#" & numInventario

                ListaCotacoesContabilidade.Add(keys)

                If dictListaInventario.ContainsKey(keys) Then
                    Dim ValorInventario As DTOAquisicaoBens = dictListaInventario.Item(keys)
                    ' The same two-decimal rounding rule decides whether the acquisition values
                    ' differ.
                    If (Math.Round(ValorInventario.Valor, 2) <> Math.Round(Valor, 2)) Then
                        Dim Mensagem = "O Nº de Inventário " & numInventario & ", tem o valor de aquisição de " & ValorInventario.Valor.ToString("0.00") & " e na contabilidade está registado com " & Valor.ToString("0.00")
                        Res.Add(New DTOValidadorDadosGerais(0, "Ano " & CodAno & ", Mês " & CodMes.ToString().PadLeft(2), Mensagem))
                    End If
                Else
                    Dim Mensagem = "O Nº de Inventário " & numInventario & ", com valor " & Valor.ToString("0.00") & ", Tipo Aq. " & DescricaoAquisicao & ", não existe no inventário, ou foi alterado"
                    Res.Add(New DTOValidadorDadosGerais(0, "Ano " & CodAno & ", Mês " & CodMes.ToString().PadLeft(2), Mensagem))
                End If
            Next

            Dim Lista = dictListaInventario.Select(Function(x) x.Key).Distinct.ToList()
            Dim ValoresFilter = Lista.FindAll(Function(v) Not ListaCotacoesContabilidade.Exists(Function(p) p = v))

            For Each itemkey In ValoresFilter
                Dim itemInventario As DTOAquisicaoBens = dictListaInventario.Item(itemkey)
                ' Unlike the write-off check, inventory acquisitions with a zero Valor are not
                ' reported when absent from accounting.
                If (itemInventario.Valor = 0) Then
                    Continue For
                End If
                Dim Mensagem = "O Nº de Inventário " & itemInventario.NumInventario & ", com valor " & itemInventario.Valor.ToString("0.00") & ", Tipo Aq. " & itemInventario.DescricaoAquisicao & ", não existe na contabilidade, ou foi alterado"
                Res.Add(New DTOValidadorDadosGerais(0, "Ano " & itemInventario.Ano & ", Mês " & itemInventario.Mes.ToString().PadLeft(2), Mensagem))
            Next

            Return Res
        End Function

        ''' <summary>
        ''' Lists staff workload rows in the DataInicio to DataFim range that have no class
        ''' assigned. Only when none exist does it list those without subjects.
        ''' </summary>
        Private Function Check_TurmasDisciplinasEmFaltaNaCargaHorariaPessoal(DataInicio As DateTime, DataFim As DateTime) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)

            Dim UtilS As New UtilService()

            ' The left join to the Turmas table, combined with the IS NULL condition below, keeps
            ' only value rows that have no class rows. Grouping then yields one line per year,
            ' month, NIF and name.
            Dim strSQL As String = "select C.Ano,C.Mes,V.NIF,V.NomePessoal,count(Turm.PK_CargaHorariaPessoalTurmas) from D_POCECargaHorariaPessoal C "
            strSQL += "inner join D_POCECargaHorariaPessoalValores V on v.FK_CargaHorariaPessoal=C.PK_CargaHorariaPessoal "
            strSQL += "left outer join D_POCECargaHorariaPessoalTurmas Turm on Turm.FK_CargaHorariaPessoalValores=V.PK_CargaHorariaPessoalValores "
            ' Rows are restricted to CodNivel1 equal to '91' and CodNivel5 not ending in '4'; the
            ' subjects query repeats the same filter.
            strSQL += "where V.CodNivel1='91' and right(V.CodNivel5,1)<>'4' and Turm.PK_CargaHorariaPessoalTurmas IS NULL "
            ' The period is rebuilt as a first-of-month date: Ano 2023 with Mes 3 gives '20230301'
            ' and with Mes 11 gives '20231101'. It is then compared inclusively with the two dates
            ' formatted by UtilS.ToYYYYMMDD.
            strSQL += "and (CAST(CAST(Ano AS Varchar(50)) + CASE WHEN (mes < 10) THEN '0' ELSE '' END + CAST(Mes AS varchar(50)) + '01' AS datetime) BETWEEN '" + UtilS.ToYYYYMMDD(DataInicio) + "' AND '" + UtilS.ToYYYYMMDD(DataFim) + "') "
            strSQL += "group by C.Ano,C.Mes,V.NIF,V.NomePessoal "
            strSQL += "having count(Turm.PK_CargaHorariaPessoalTurmas) = 0"

            ' The dates are already embedded in the text, so SQL.EmptyParam is passed and nothing
            ' is bound.
            Dim TableContab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade,
                                                    strSQL, SQL.EmptyParam)

            For Each Resultado As DataRow In TableContab.Rows
                ' Columns are read by the names selected in the query; the unnamed count column is
                ' not read.
                Dim Ano As Integer = Resultado.Try("Ano", 0)
                Dim Mes As Integer = Resultado.Try("Mes", 0)
                Dim NIF As String = Resultado.Try(Of String)("NIF", "")
                Dim Nome As String = Resultado.Try(Of String)("NomePessoal", "")

                Dim Mensagem = "NIF " & NIF & " - " & Nome & ": Sem turmas atribuídas"
                Res.Add(New DTOValidadorDadosGerais(0, "Ano " & Ano & ", Mês " & Mes.ToString().PadLeft(2), Mensagem))
            Next

            ' Missing classes are reported first, and the subjects query runs only when no staff
            ' lacked classes, so the result never mixes both kinds of message.
            If Res.Count > 0 Then
                Return Res
            End If

            ' Mirror of the first query against the Disciplinas table, finding value rows that
            ' have no subject rows.
            strSQL = "select C.Ano,C.Mes,V.NIF,V.NomePessoal,Count(Dis.PK_CargaHorariaPessoalDisciplinas) from D_POCECargaHorariaPessoal C "
            strSQL += "inner join D_POCECargaHorariaPessoalValores V on v.FK_CargaHorariaPessoal=C.PK_CargaHorariaPessoal "
            strSQL += "left outer join D_POCECargaHorariaPessoalDisciplinas Dis on Dis.FK_CargaHorariaPessoalValores=V.PK_CargaHorariaPessoalValores "
            strSQL += "where V.CodNivel1='91' and right(V.CodNivel5,1)<>'4' and Dis.PK_CargaHorariaPessoalDisciplinas IS NULL "
            strSQL += "and (CAST(CAST(Ano AS Varchar(50)) + CASE WHEN (mes < 10) THEN '0' ELSE '' END + CAST(Mes AS varchar(50)) + '01' AS datetime) BETWEEN '" + UtilS.ToYYYYMMDD(DataInicio) + "' AND '" + UtilS.ToYYYYMMDD(DataFim) + "') "
            strSQL += "group by C.Ano,C.Mes,V.NIF,V.NomePessoal "
            strSQL += "having count(Dis.PK_CargaHorariaPessoalDisciplinas)=0"


            TableContab = SQL.Q(SubsonicProviderHelpers.Contabilidade,
                                                    strSQL, SQL.EmptyParam)

            For Each Resultado As DataRow In TableContab.Rows
                Dim Ano As Integer = Resultado.Try("Ano", 0)
                Dim Mes As Integer = Resultado.Try("Mes", 0)
                Dim NIF As String = Resultado.Try(Of String)("NIF", "")
                Dim Nome As String = Resultado.Try(Of String)("NomePessoal", "")

                Dim Mensagem = "NIF " & NIF & " - " & Nome & ": Sem disciplinas atribuídas"
                Res.Add(New DTOValidadorDadosGerais(0, "Ano " & Ano & ", Mês " & Mes.ToString().PadLeft(2), Mensagem))
            Next


            ' At this point Res holds only subject messages, or is empty when neither query
            ' returned rows.
            Return Res
        End Function


    End Class
End Namespace
