' Runs year-scoped consistency checks over the accounting database and returns each finding as a
' DTOValidadorDadosGerais. Each finding holds the offending record's key, a short source label and
' a readable description, and sometimes extra positional values in ParamsAdicionais. The FF311
' checks build a join with the SubSonic query builder, append a raw WHERE clause with the year as
' a SQL parameter, and turn each returned row into one finding.
' Check_FolhaCofreColunaCaixaErradaFF311 concatenates these with the Liquidacoes, Encargos and
' personnel-guide checks. The personnel-guide check reads cash-sheet rows from the accounting
' database, reads amounts from the personnel database and matches the two by guide key, while the
' annulment-date check self-joins the year's ledger table.
Imports SubSonic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.StringExt
Imports System.Data.SqlClient
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs

Namespace DAL

Partial Public Class ValidacaoServiceNew


    '============================================================================================================
    Public Function Check_FolhaCofreColunaCaixaErradaFF311_EntradasRF(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        ' Finds cash-sheet entries backed by fund requisitions whose funding source description
        ' begins with "311" but whose cash column is neither D3 nor C3. The join runs from the
        ' entry through its requisition-fund link and requisition rubric to the funding source,
        ' and up to the parent cash sheet, which supplies the year, document number, column and
        ' date.
        Dim result As New List(Of DTOValidadorDadosGerais)
        Dim sql As String = DALContab.DB.Select(DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS FF", DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
                                      DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName, DALContab.M_FolhaCofre.DataColumn.QualifiedName).From(DALContab.M_FolhaCofreEntrada.Schema _
                                                            ).InnerJoin(DALContab.M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn, DALContab.M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn _
                                                            ).InnerJoin(DALContab.M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn, DALContab.M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn _
                                                            ).InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn _
                                                            ).InnerJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn _
                                                            ).BuildSqlStatement()
        ' Only the year is parameterised; the "311%" pattern and the allowed columns are literals.
        ' A row whose ColunaCaixa is NULL fails NOT IN under SQL's three-valued logic and so is
        ' not reported.
        sql += "WHERE " + DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName + "= @anocivil AND " + DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " LIKE '311%' AND " + DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName + " NOT IN ('D3','C3') "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                    MilaLia.Core.SQL.Parameter("anocivil", anocivil))
        ' One finding is made per joined row, so a cash sheet linked to several matching
        ' requisition rubrics yields several findings with the same key.
        For Each dr As DataRow In dt.Rows
            Dim f_g_FolhaCofre = dr.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim ff As String = dr.Try("FF", "")
            Dim doc As Integer = dr.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim coluna As String = dr.Try(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim data As Date = dr.Try(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim text = "Data: {0}, nº Doc: {1}, coluna: {2}, FF: {3}".FormatWith(data.To_ddmmyyyy_ZeroPadded, doc, coluna, ff)
            Dim validador As New DTOValidadorDadosGerais(f_g_FolhaCofre, "F.C. Entradas RF", text)
            result.Add(validador)
            ' Consumers read these by position: index 0 is the document number as text, and index
            ' 1 is the tag "ERF" that marks the source as fund-requisition entries.
            validador.ParamsAdicionais = New List(Of Object)
            validador.ParamsAdicionais.Add(CStr(doc))
            validador.ParamsAdicionais.Add("ERF")
        Next
        Return result
    End Function

    ''' <summary>
    ''' Applies the same rule as the fund-requisition check to cash sheets linked to G_GuiaRepSaldos
    ''' guides, testing that guide's own funding source for the "311" prefix. Findings carry the
    ''' document number and the tag "GRS" in ParamsAdicionais.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF311_GuiasRepSaldos(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim result As New List(Of DTOValidadorDadosGerais)
        Dim sql As String = DALContab.DB.Select(DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS FF", DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
                                      DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName, DALContab.M_FolhaCofre.DataColumn.QualifiedName).From(DALContab.M_FolhaCofre.Schema _
                                                            ).InnerJoin(DALContab.M_FolhaCofreGuia.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn _
                                                            ).InnerJoin(DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn, DALContab.M_FolhaCofreGuia.FK_GuiaColumn _
                                                            ).InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn _
                                                            ).BuildSqlStatement()
        ' The GuiaRepSaldo = 1 filter is needed because the same FK_Guia column is joined to
        ' different guide tables in this file, with flags telling the guide types apart. Without
        ' it, a key belonging to another guide type could match an unrelated row of
        ' G_GuiaRepSaldos.
        sql += "WHERE " + DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName + "= @anocivil AND " + DALContab.M_FolhaCofreGuia.GuiaRepSaldoColumn.QualifiedName + " =1 AND " + DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " LIKE '311%' AND " + DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName + " NOT IN ('D3','C3')"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                    MilaLia.Core.SQL.Parameter("anocivil", anocivil))
        For Each dr As DataRow In dt.Rows
            Dim f_g_FolhaCofre = dr.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim ff As String = dr.Try("FF", "")
            Dim doc As Integer = dr.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim coluna As String = dr.Try(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim data As Date = dr.Try(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim text = "Data: {0}, nº Doc: {1}, coluna: {2}, FF: {3}".FormatWith(data.To_ddmmyyyy_ZeroPadded, doc, coluna, ff)
            Dim validador As New DTOValidadorDadosGerais(f_g_FolhaCofre, "F.C. Guias Rep.Saldos", text)
            result.Add(validador)
            validador.ParamsAdicionais = New List(Of Object)
            validador.ParamsAdicionais.Add(CStr(doc))
            validador.ParamsAdicionais.Add("GRS")
        Next
        Return result
    End Function

    ''' <summary>
    ''' Applies the same rule again to cash sheets linked to G_GuiaCompRec guides, selected by
    ''' GuiaCompRec = 1. Unlike the two checks above, it attaches no ParamsAdicionais to its
    ''' findings.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF311_GuiasCompRec(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim result As New List(Of DTOValidadorDadosGerais)
        Dim sql As String = DALContab.DB.Select(DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS FF", DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
                                      DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName, DALContab.M_FolhaCofre.DataColumn.QualifiedName).From(DALContab.M_FolhaCofre.Schema _
                                                            ).InnerJoin(DALContab.M_FolhaCofreGuia.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn _
                                                            ).InnerJoin(DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn, DALContab.M_FolhaCofreGuia.FK_GuiaColumn _
                                                            ).InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.G_GuiaCompRec.FK_FonteFinanciamentoColumn _
                                                            ).BuildSqlStatement()
        sql += "WHERE " + DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName + "= @anocivil AND " + DALContab.M_FolhaCofreGuia.GuiaCompRecColumn.QualifiedName + " =1 AND " + DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " LIKE '311%' AND " + DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName + " NOT IN ('D3','C3')"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                    MilaLia.Core.SQL.Parameter("anocivil", anocivil))
        For Each dr As DataRow In dt.Rows
            Dim f_g_FolhaCofre = dr.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim ff As String = dr.Try("FF", "")
            Dim doc As Integer = dr.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim coluna As String = dr.Try(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim data As Date = dr.Try(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim text = "Data: {0}, nº Doc: {1}, coluna: {2}, FF: {3}".FormatWith(data.To_ddmmyyyy_ZeroPadded, doc, coluna, ff)
            Dim validador As New DTOValidadorDadosGerais(f_g_FolhaCofre, "F.C. Guias comp.rec.", text)
            result.Add(validador)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Reports cash sheets tied to personnel guides in column C or D plus colunaCaixaValidar when
    ''' the guide has no amount for that column. First it reads the sheets from the accounting
    ''' database, then it reads the guides' amounts from the personnel database for the same year.
    ''' Finally it recomputes the 311 and 242 totals per guide and flags those where the total
    ''' chosen by colunaCaixaValidar is zero.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF_GuiasPessoal(anoEconomico As Integer, colunaCaixaValidar As Integer) As List(Of DTOValidadorDadosGerais)
        Dim result As New List(Of DTOValidadorDadosGerais)
        Dim sql As String = DALContab.DB.Select(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, DALContab.M_FolhaCofre.DataColumn.QualifiedName,
                                      DALContab.M_FolhaCofre.Columns.ColunaCaixa, DALContab.M_FolhaCofre.Columns.NumeroDocumento,
                                      DALContab.M_FolhaCofreGuia.Columns.FK_Guia, DALContab.M_FolhaCofre.DescricaoColumn.QualifiedName).From(DALContab.M_FolhaCofreGuia.Schema _
                                                            ).InnerJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_FolhaCofreGuia.FK_FolhaCofreColumn _
                                                            ).BuildSqlStatement()
        ' The column number is cast to text inside SQL and prefixed with C and with D, so one call
        ' covers both forms of the column. FK_Guia > 0 drops link rows that have no guide.
        sql += "WHERE " + DALContab.M_FolhaCofreGuia.Columns.GuiaPessoal + "=1" +
            " AND " + DALContab.M_FolhaCofre.Columns.AnoEconomico + "=@anoEconomico AND " +
            DALContab.M_FolhaCofreGuia.Columns.FK_Guia + ">0 AND " +
            DALContab.M_FolhaCofre.Columns.ColunaCaixa + " IN('C' + CAST(@colunaCaixaValidar AS VARCHAR(10)),'D' + CAST(@colunaCaixaValidar AS VARCHAR(10)))"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                    MilaLia.Core.SQL.Parameter("anoEconomico", anoEconomico),
                                                    MilaLia.Core.SQL.Parameter("colunaCaixaValidar", colunaCaixaValidar))

        ' With no rows there is nothing to validate, and returning here also keeps the IN list
        ' below from being built with no keys.
        If dt.Rows.Count = 0 Then Return result

        ' Maps each guide key to the cash sheet that references it. When several sheets point at
        ' the same guide, only the first row read is kept, so a guide yields at most one finding.
        Dim DtFcs As New Dictionary(Of Integer, DTOFolhaCofre)
        For Each dr As DataRow In dt.Rows
            Dim f_g_FolhaCofre = dr.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim data As Date = dr.Try(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim coluna_caixa = dr.Try(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim numero_doc = dr.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim fk_guia_rec As Integer = dr.Try(DALContab.M_FolhaCofreGuia.Columns.FK_Guia, 0)
            Dim descricao = dr.Try(DALContab.M_FolhaCofre.Columns.Descricao, "")
            If Not DtFcs.ContainsKey(fk_guia_rec) Then
                DtFcs.Add(fk_guia_rec, New DTOFolhaCofre(f_g_FolhaCofre, 0, "", data.To_ddmmyyyy_ZeroPadded, numero_doc, descricao, coluna_caixa, 0.0, 0.0, 0.0, 0.0, 0,
                                                         "", False, "", "", False, "", ""))
            End If
        Next

        ' These distinct guide keys become the inline IN list of the personnel query.
        Dim pessoal_pks = dt.ColumnAsList(DALContab.M_FolhaCofreGuia.Columns.FK_Guia).Distinct.ToList
        sql = DALPESSOAL.DB.Select(DALPESSOAL.GuiasVencimento.Columns.Pk_GuiaVencimento, DALPESSOAL.GuiasVencimento.Columns.Descricao, DALPESSOAL.GuiasVencimento.Columns.DataGuia, DALPESSOAL.GuiasVencimento.Columns.NumeroGuia,
                        DALPESSOAL.GuiasVencimento.Columns.MesAdicional, DALPESSOAL.GuiasVencimento.Columns.FF111Valor, DALPESSOAL.GuiasVencimento.Columns.FF242Valor, DALPESSOAL.GuiasVencimento.Columns.FF123Valor,
                        DALPESSOAL.GuiasVencimento.Columns.FF153Valor).From(DALPESSOAL.GuiasVencimento.Schema).BuildSqlStatement()
        ' subsonic sql is not working with "where x in @param"
        sql += "WHERE " + DALPESSOAL.GuiasVencimento.Columns.Pk_GuiaVencimento + " IN " + UtilService.BuildIN(pessoal_pks, "") +
            " AND " + DALPESSOAL.GuiasVencimento.Columns.AnoCivil + " = @anoEconomico "
        ' This query runs on the personnel connection, not the accounting one, and matches
        ' AnoCivil there against the same year value.
        Dim dtPessoal As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sql, MilaLia.Core.SQL.Parameter("anoEconomico", anoEconomico))

        For Each dr As DataRow In dtPessoal.Rows
            Dim PK_GuiaPessoal = dr.Try(DALPESSOAL.GuiasVencimento.Columns.Pk_GuiaVencimento, 0)
            ' Skips personnel rows whose key has no cash sheet in the map, so the lookup below
            ' cannot fail.
            If Not DtFcs.ContainsKey(PK_GuiaPessoal) Then
                Continue For
            End If
            Dim folhaCofre As DTOFolhaCofre = DtFcs(PK_GuiaPessoal)
            Dim numero_guia = dr.Try(DALPESSOAL.GuiasVencimento.Columns.NumeroGuia, 0)
            Dim mesAdicional As Integer = dr.Try(DALPESSOAL.GuiasVencimento.Columns.MesAdicional, 0)
            Dim data As Date = dr.Try(DALPESSOAL.GuiasVencimento.Columns.DataGuia, Date.MinValue)
            ' A guide whose date reads back as the Date.MinValue fallback is skipped without a
            ' finding, because no month can be taken from it for the FF123 lookup.
            If data = Date.MinValue Then Continue For
            Dim ff_111_valor As Double = dr.Try(DALPESSOAL.GuiasVencimento.Columns.FF111Valor, 0.0)
            Dim ff_242_valor As Double = dr.Try(DALPESSOAL.GuiasVencimento.Columns.FF242Valor, 0.0)
            Dim ff_153_valor As Double = dr.Try(DALPESSOAL.GuiasVencimento.Columns.FF153Valor, 0.0)
            Dim ff_123_valor As Double = dr.Try(DALPESSOAL.GuiasVencimento.Columns.FF123Valor, 0.0)

            ' FF123 is resolved for the additional month when one is set, and otherwise for the
            ' guide's own month. For example, mesAdicional 0 and a guide dated 10/03 give month 3.
            Dim mesFF123 As Integer = If(mesAdicional > 0, mesAdicional, data.Month)
            Dim ff_123 As String = FFService.GetFF_123_ExtraPessoal(anoEconomico, mesFF123, "")
            ' FF111 always counts toward 311, and FF242 plus FF153 count toward 242, while FF123
            ' goes to whichever side its resolved code falls on. Example: 111=100, 242=20, 153=5
            ' and 123=10 give 311=110 and 242=25 if the code starts with "311", or else 311=100
            ' and 242=35.
            Dim ff_311 As Double = ff_111_valor
            Dim ff_242 = UtilService.Arredonda(ff_242_valor + ff_153_valor, 2)
            If ff_123.StartsWith("311") Then
                ' neste caso 123 soma, como os outros, à coluna caixa
                ff_311 = UtilService.Arredonda(ff_311 + ff_123_valor, 2)
            Else
                ' outros casos: exemplo IRS -> ff123 surge no 242 ou 311 e não 111, neste caso soma à coluna 242
                ff_242 = UtilService.Arredonda(ff_242 + ff_123_valor, 2)
            End If

            ' Only C3 selects the 311 total; any other value, D3 included, is checked against the
            ' 242 total.
            Dim get_colunaCaixaValidar As Double = If(colunaCaixaValidar = enumColunaCaixa.C3, ff_311, ff_242)


            ' A zero total means the guide carries nothing for the column being validated. The
            ' finding reuses the sheet's date, number, column and description captured in the
            ' first pass.
            If get_colunaCaixaValidar = 0 Then
                Dim text = "Data: {0}, nº Doc: {1}, coluna: {2}, Descrição: {3}".FormatWith(folhaCofre.Dia_FolhaCofre, folhaCofre.Numero_Documento, folhaCofre.Coluna_Caixa, folhaCofre.Descricao_FolhaCofre)
                Dim validador As New DTOValidadorDadosGerais(folhaCofre.PK_FolhaCofre, "F.C. Guias pessoal", text)
                result.Add(validador)
                ' The whole DTOFolhaCofre is attached so consumers can act on the sheet without
                ' querying it again.
                validador.ParamsAdicionais = New List(Of Object)
                validador.ParamsAdicionais.Add(folhaCofre)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Concatenates all FF311 findings in a fixed order: Liquidacoes, Encargos, fund-requisition
    ''' entries, G_GuiaRepSaldos guides, G_GuiaCompRec guides, then personnel guides for C3 and for
    ''' D3. The list returned by the Liquidacoes check is extended in place and then returned.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF311(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim result As List(Of DTOValidadorDadosGerais) = Check_FolhaCofreColunaCaixaErradaFF311_Liquidacoes(anocivil)
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF311_Encargos(anocivil))
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF311_EntradasRF(anocivil))
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF311_GuiasRepSaldos(anocivil))
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF311_GuiasCompRec(anocivil))
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF_GuiasPessoal(anocivil, enumColunaCaixa.C3))
        result.AddRange(Check_FolhaCofreColunaCaixaErradaFF_GuiasPessoal(anocivil, enumColunaCaixa.D3))
        Return result
    End Function

    ''' <summary>
    ''' Caso 35266
    ''' </summary>
    ''' <param name="anoEconomico"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Check_DataLancamentoAnulacao(anoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        ' Flags ledger entries whose annulment was dated in a different calendar month, keying
        ' each finding by the annulment's key. The ledger table depends on the year, so its name
        ' and column qualifier come from UtilsSNCService.
        Dim result As New List(Of DTOValidadorDadosGerais)
        Dim dal_class As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        ' Despite its name, this value is prepended to column names to qualify the outer table of
        ' the self-join, which holds the annulled entry, while "la" aliases the annulling rows.
        Dim sufixo As String = dal_class._NomeTabelaPCampos

        ' Only MONTH values are compared. An original dated 15/03 with an annulment on 02/04 is
        ' reported, but March of one year against March of the next is not. The year filter
        ' applies only to the annulled entry.
        Dim sql As String = "SELECT " & sufixo & "PK_LancamentoPOC pk, " & sufixo & "DataLancamento data," & sufixo & "NumeroLancamento num, " & sufixo & "ContaPOC conta, " +
            "la.DataLancamento dataA, la.PK_LancamentoPOC pkA, la.NumeroLancamento numA, la.ContaPOC contaA, " & sufixo & "ValorDebito, " & sufixo & "ValorCredito " +
            "FROM " & dal_class._NomeTabela & " INNER JOIN " & dal_class._NomeTabela & " la " _
            & "ON la.AnulacaoDePK_LancamentoPOC=" & sufixo & "PK_LancamentoPOC WHERE MONTH(" & sufixo & "DataLancamento)<>MONTH(la.DataLancamento) AND " & sufixo & "AnoEconomico=@anoEconomico "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("anoEconomico", anoEconomico))
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("pk", 0)
            Dim data As Date = dr.Try("data", Date.MinValue)
            Dim numLance As Integer = dr.Try("num", 0)
            Dim conta As String = dr.Try("conta", "")
            Dim pkA As Integer = dr.Try("pkA", 0)
            Dim dataA As Date = dr.Try("dataA", Date.MinValue)
            Dim numLanceA As Integer = dr.Try("numA", 0)
            Dim contaA As String = dr.Try("contaA", "")
            Dim debito As Double = dr.Try("ValorDebito", 0.0)
            Dim credito As Double = dr.Try("ValorCredito", 0.0)
            Dim descricao = "Anulação nº {0}, data: {1}, conta: {2}".FormatWith(numLanceA, dataA.To_ddmmyyyy_ZeroPadded(), contaA)
            ' The label joins the original date using VB's default Date-to-string conversion,
            ' unlike the description, which uses To_ddmmyyyy_ZeroPadded.
            Dim validador As New DTOValidadorDadosGerais(pkA, "Data: " & data & ", nº : " & numLance, descricao)
            ' The order is fixed and read by position: annulled entry number, its date, annulment
            ' number, annulment date, the annulled entry's account, then its debit and credit.
            validador.ParamsAdicionais = New List(Of Object)
            validador.ParamsAdicionais.Add(numLance)
            validador.ParamsAdicionais.Add(data)
            validador.ParamsAdicionais.Add(numLanceA)
            validador.ParamsAdicionais.Add(dataA)
            validador.ParamsAdicionais.Add(conta)
            validador.ParamsAdicionais.Add(debito)
            validador.ParamsAdicionais.Add(credito)
            result.Add(validador)
        Next
        Return result
    End Function


End Class

End Namespace
