Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs.DTOGuias
Imports ContabilidadeDAL.DALDTOs.DTOMovimentos
Imports ContabilidadeDAL.SubSonicHelper
Imports IgefeLIB.Models
Imports IgefeLIB.Services
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
''' <summary>
''' Data access for vouchers and revenue notes. Values reach the SQL as parameters, except id and
''' classification lists, which BuildIN writes as literals. Instances keep no state between calls.
''' </summary>
Public Class GuiasServiceNew

#Region "GetGuias"

    ''' <summary>
    ''' Returns the key of a personnel receipt voucher for the school, economic year and fund
    ''' request, or 0.
    ''' </summary>
    Public Function GetPKGuiaCompRecPessoalPeloNumeroRequisicao(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, NumeroRequisicao As Integer) As Integer

        Dim strSql As String = DALContab.DB.Select(DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec).From(G_GuiaCompRec.Schema).BuildSqlStatement()
        strSql &= "WHERE (" & G_GuiaCompRec.Columns.AnoEconomico & " = @AnoCivil) AND (" & G_GuiaCompRec.Columns.FK_Escola & " = @IDEscola) AND (" & G_GuiaCompRec.Columns.NReqFundos & " =@NumeroRequisicao) "
        ' ISNULL makes a NULL GuiaDePessoal count as not personnel, so only rows with a non-zero
        ' flag match.
        strSql &= "AND (ISNULL(" & G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName & ",0) <> 0)"

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("AnoCivil", AnoCivil),
                                    SQL.Parameter("IDEscola", IDEscola),
                                    SQL.Parameter("NumeroRequisicao", NumeroRequisicao))

        If dt.Rows.Count = 0 Then Return 0
        ' With no ORDER BY, which voucher comes first when several match is up to the database. 0
        ' means none was found.
        Return dt.Rows(0).Try("PK_GuiaCompRec", 0)

    End Function


    Public Function GetNumGuia_CompRec(ByVal PKGuia As Integer) As Integer
        ' Loading by key reads the whole voucher row only to return its number.
        Dim oGuia As New DALContab.G_GuiaCompRec(PKGuia)
        Return oGuia.NGuia
    End Function

    Public Function GetNumGuia_RepSaldos(ByVal PKGuia As Integer) As Integer
        Dim oGuia As New DALContab.G_GuiaRepSaldos(PKGuia)
        Return oGuia.NGuia
    End Function

    ''' <summary>
    ''' True only when FF resolves to a fund source key for the year and the non-deleted personnel
    ''' vouchers of the request add up to the request total.
    ''' </summary>
    Public Function CheckTemGuiaCompRec_DaReqFundosPessoal(ByVal NumReqPessoal As Integer, ByVal FF As String, ByVal Ano As Integer) As Boolean

        Dim svcTabelas As New TabelasService
        Dim PKFF = svcTabelas.GetPKFonteFinanciamentoPeloNumero(Ano, FF)

        ' An FF number unknown for the year gives False without querying.
        If PKFF = 0 Then Return False

        Dim svcVencimentosNew As New VencimentosServiceNew

        Dim ValorTotalReqFundos As Double = svcVencimentosNew.GetValorTotalReqFundos(Ano, FF, NumReqPessoal)

        Dim strSql As String = "SELECT MAX(" & DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & ") AS PK, SUM(" & DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & ") AS Total "
        strSql &= "FROM " & DALContab.Tables.G_GuiaCompRec & " "
        strSql &= "WHERE (" & DALContab.G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFF) AND (ISNULL(" & DALContab.G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName & ", 0) <> 0) "
        strSql &= "AND (" & DALContab.G_GuiaCompRec.NReqFundosColumn.QualifiedName & " = @NumReqPessoal) AND (" & DALContab.G_GuiaCompRec.DeletedOnColumn.QualifiedName & " IS NULL) "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("Ano", Ano),
                                    SQL.Parameter("FKFF", PKFF),
                                    SQL.Parameter("NumReqPessoal", NumReqPessoal))

        ' An aggregate with no GROUP BY always returns exactly one row, so this early return does
        ' not fire in practice. When no voucher matches, SUM is NULL and Total reads as 0, so the
        ' result is True only if the request total also rounds to 0.
        If dt.Rows.Count = 0 Then Return False

        Dim TotalGuias = dt.Rows(0).Try(Of Double)("Total", 0)

        ' Both sides are rounded to two places before comparing, so floating-point sums compare
        ' equal to the request. For example, 100.30000000000001 and 100.3 both become 100.3.
        ' DiferencaValor is True when the totals are equal.
        Dim DiferencaValor = UtilService.Arredonda(TotalGuias, 2) = UtilService.Arredonda(ValorTotalReqFundos, 2)

        Return DiferencaValor

    End Function

    ''' <summary>
    ''' True when the non-deleted revenue note lines of this request, limited to the year's
    ''' personnel classifications, add up to the request total.
    ''' </summary>
    Public Function CheckTemNotaReceita_DaClassif_DaReqFundosPessoal(ByVal NumReqPessoal As Integer, ByVal FF As String, ByVal Ano As Integer) As Boolean

        Dim Clas1 As New List(Of String)
        ' The classification list depends on FF and year. FF "311017" uses a single code in every
        ' year. Any other FF starts with one code, gains a second from 2023 and two more from
        ' 2025. For example, Ano 2024 with FF "313017" yields two codes. The list is never empty,
        ' so the IN clause always has entries.
        If FF = "311017" Then
            Clas1.Add("06.03.01.DP.00")
        Else
            Clas1.Add("08.02.99.DP.00") '<- remuneraçoes 08.02.99.DP.00
            If Ano >= 2023 Then
                Clas1.Add("08.02.99.99.77") '<- aposentação
                If Ano >= 2025 Then
                    Clas1.Add("08.02.09.99.78") '<- antecipaçao / existe so 2025
                    Clas1.Add("08.02.09.DP.00") '<- remunerações pagas durante o exercício de 2025
                End If
            End If
        End If

        Dim svcVencimentosNew As New VencimentosServiceNew

        Dim ValorTotalReqFundos As Double = svcVencimentosNew.GetValorTotalReqFundos(Ano, FF, NumReqPessoal)

        Dim strSql As String = "SELECT MAX(" & DALContab.G_GuiaReceita.PK_GuiaReceitaColumn.QualifiedName & ") AS PK, SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") AS Total "
        strSql &= "FROM G_GuiaReceita INNER JOIN "
        strSql &= "G_GuiaReceitaDiscriminada ON G_GuiaReceita.PK_GuiaReceita = G_GuiaReceitaDiscriminada.FK_GuiaReceita INNER JOIN "
        strSql &= "D_ReceitasEstado ON G_GuiaReceitaDiscriminada.Fk_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado "
        ' The fund source is matched as text against @FF, not through its key. Notes count only
        ' when GuiaMaterial is NULL or 0 and DeletedOn is NULL.
        strSql &= "WHERE (" & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (ISNULL(" & DALContab.G_GuiaReceita.GuiaMaterialColumn.QualifiedName & ", 0) = 0) "
        ' BuildIN writes the classification codes into the SQL as literals. The year, FF and
        ' request number stay parameters.
        strSql &= "AND (" & DALContab.G_GuiaReceita.NRequisicaoFundosColumn.QualifiedName & " =@NumReqPessoal) AND (" & DALContab.G_GuiaReceita.DeletedOnColumn.QualifiedName & " IS NULL) AND (" & DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & " IN " & UtilService.BuildIN(Clas1) & ") "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("Ano", Ano),
                                    SQL.Parameter("FF", FF),
                                    SQL.Parameter("NumReqPessoal", NumReqPessoal))

        If dt.Rows.Count = 0 Then Return False

        Dim TotalGuias = dt.Rows(0).Try(Of Double)("Total", 0)

        ' Both TotalGuias and ValorTotalReqFundos are rounded to two places before comparing.
        Return UtilService.Arredonda(TotalGuias, 2) = UtilService.Arredonda(ValorTotalReqFundos, 2)

    End Function

    ''' <summary>
    ''' Sums the header Valor of every non-material, non-deleted revenue note of the request, with
    ''' no classification filter. A NULL Valor counts as 0.
    ''' </summary>
    Public Function CheckTemNotaReceita_DaReqFundosPessoal(ByVal NumReqPessoal As Integer, ByVal FF As String, ByVal Ano As Integer) As Boolean

        Dim strSql As String = "SELECT " & DALContab.G_GuiaReceita.PK_GuiaReceitaColumn.QualifiedName & " AS PK, " & DALContab.G_GuiaReceita.ValorColumn.QualifiedName & " "
        strSql &= "FROM G_GuiaReceita "
        strSql &= "WHERE (" & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (ISNULL(" & DALContab.G_GuiaReceita.GuiaMaterialColumn.QualifiedName & ", 0) = 0) "
        strSql &= "AND (" & DALContab.G_GuiaReceita.NRequisicaoFundosColumn.QualifiedName & " = @NumReqPessoal) AND (" & DALContab.G_GuiaReceita.DeletedOnColumn.QualifiedName & " IS NULL) "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("Ano", Ano),
                                    SQL.Parameter("FF", FF),
                                    SQL.Parameter("NumReqPessoal", NumReqPessoal))

        ' Unlike the aggregate checks, no matching note means False here, even when the request
        ' total is 0. The request total is only fetched once at least one note exists.
        If dt.Rows.Count = 0 Then Return False

        Dim svcVencimentosNew As New VencimentosServiceNew

        Dim ValorTotalReqFundos As Double = svcVencimentosNew.GetValorTotalReqFundos(Ano, FF, NumReqPessoal)

        'Vericar se o valor da requisição é igual ao valor das notas de receita
        Dim ValorNotaReceita As Double = 0
        For Each r As DataRow In dt.Rows
            ValorNotaReceita += r.Try(Of Double)("Valor", 0)
        Next

        ' Both the request total and the note total are rounded to two places before comparing.
        Return UtilService.Arredonda(ValorTotalReqFundos, 2) = UtilService.Arredonda(ValorNotaReceita, 2)
    End Function


    ''' <summary>
    ''' True when the revenue note has at least one detail line above zero on classification
    ''' "08.02.99.DP.00". Only that code is tested, not the extra codes added per year in
    ''' CheckTemNotaReceita_DaClassif_DaReqFundosPessoal. GROUP BY on the detail key gives one row
    ''' per line, and only whether rows exist matters.
    ''' </summary>
    Public Function CheckGuiaReceitaComValorEmRubricaPessoal(ByVal FKGuiaReceita As Integer) As Boolean

        Dim strSql As String = "Select " & DALContab.G_GuiaReceitaDiscriminada.PK_GuiaReceitaDiscriminadaColumn.QualifiedName & " "
        strSql &= "from " & DALContab.Tables.G_GuiaReceitaDiscriminada & " inner join " & DALContab.Tables.D_ReceitasEstado & " on " & DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " = " & DALContab.G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn.QualifiedName & " "
        strSql &= "where (" & DALContab.G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn.QualifiedName & " = @FKGuiaReceita) and (" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & " > 0) and (" & DALContab.D_ReceitasEstado.RubricaColumn.QualifiedName & " = '08.02.99.DP.00') "
        strSql &= "group by " & DALContab.G_GuiaReceitaDiscriminada.PK_GuiaReceitaDiscriminadaColumn.QualifiedName

        'fica sempre com uma relação 1 pra 1, se houver algum 2 pra 1 é preciso somar o valor da rubrica pessoal, foi me indicado que num há casos assim

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                      strSql,
                      SQL.Parameter("FKGuiaReceita", FKGuiaReceita))
        Return dt.Rows.Count > 0

    End Function


#End Region

#Region "Mapa de Rubricas - exportação IGEFE"

    ''' <summary>
    ''' Chooses the mapping by year. Before 2023 the list is empty. 2023 uses the list built below,
    ''' with classifications ending in .11. 2024 uses the .10 list. Every year after 2024 uses the
    ''' .09 list. Each entry pairs a fund source code with a classification and a type. Callers get
    ''' a new list on every call.
    ''' </summary>
    Public Shared Function GetRubricasGuiasRP_ExportacaoIGEFE(ano As Integer) As List(Of RubRPExportacao)

        Dim Rubricas As New List(Of RubRPExportacao)

        If ano < 2023 Then Return Rubricas
        If ano = 2024 Then
            Return GetRubricasGuiasRP_ExportacaoIGEFE_2024()
        End If
        If ano > 2024 Then
            Return GetRubricasGuiasRP_ExportacaoIGEFE_2025()
        End If

        '******************************************************************************************************
        '* Novas Rubricas
        '******************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.11", Tipo.RNAP)) 'ANTERIOR 15.01.99.99.18.17
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.11", Tipo.RNAP)) 'ANTERIOR 16.01.99.99.18.17
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.11", Tipo.RNAP)) 'ANTERIOR 16.01.99.99.18.19
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.11", Tipo.RNAP)) 'ANTERIOR 15.01.01.01.18.17
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.02.11", Tipo.RNAP)) 'ANTERIOR 15.01.02.01.18.17
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.02.11", Tipo.RNAP)) 'ANTERIOR 15.01.02.01.18.19
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.02.11", Tipo.RNAP)) 'ANTERIOR 15.02.01.01.18.17
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.02.11", Tipo.RNAP)) 'ANTERIOR 15.02.01.01.18.19

        '********************************************************************************************************************************
        '* NOTA: Não enviar contas 31, 44, 46, 48, 51, 54, 52 ------Para 2024 tambem se envia 31H1.02.
        '* NOTA 2: Para qualquer conta 31, 44, 46, 48, 51, 54, 52 ou outra, só se envia as Rubricas 
        '* com saldos na contabilidade. Não se envia rubricas com saldo=0 para o IGEFE em nenhuma consulta.
        '* ALTERAÇÃO de 27/02/2024
        '********************************************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.99.99.18.17
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.11", Tipo.RNAPNC)) 'ANTERIOR 16.01.99.99.18.17
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.11", Tipo.RNAPNC)) 'ANTERIOR 16.01.99.99.18.19
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17
        Rubricas.Add(New RubRPExportacao("443019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19
        Rubricas.Add(New RubRPExportacao("462017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.17
        Rubricas.Add(New RubRPExportacao("462019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.19
        Rubricas.Add(New RubRPExportacao("482017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.99.99.18.17
        Rubricas.Add(New RubRPExportacao("483102", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 20.01.01.01.18.18
        Rubricas.Add(New RubRPExportacao("486096", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 06.01.03.01.18.18
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.02.01.18.17
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.01.02.01.18.17
        Rubricas.Add(New RubRPExportacao("48B102", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 11.01.02.01.08.12.18.18
        Rubricas.Add(New RubRPExportacao("513017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.02.08.01.18.17
        Rubricas.Add(New RubRPExportacao("513019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.02.08.01.18.19
        Rubricas.Add(New RubRPExportacao("541017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 11.01.01.01.03.18.17
        Rubricas.Add(New RubRPExportacao("541019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 11.01.01.01.03.18.19
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.02.01.02.18.17
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.01.11", Tipo.RNAPNC)) 'ANTERIOR 15.02.01.02.18.19

        ' Every fund source in the RAP block maps to the same 17.03 classification. Only the fund
        ' source column differs.
        Rubricas.Add(New RubRPExportacao("311017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.37.01.01.18.17
        Rubricas.Add(New RubRPExportacao("313017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 16.45.01.01.18.17
        Rubricas.Add(New RubRPExportacao("313019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 16.45.01.01.18.19
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 13.67.01.01.18.17
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 13.67.01.01.18.17
        Rubricas.Add(New RubRPExportacao("443019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 13.67.01.01.18.19
        Rubricas.Add(New RubRPExportacao("462017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 19.35.01.01.18.17
        Rubricas.Add(New RubRPExportacao("462019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 19.35.01.01.18.19
        Rubricas.Add(New RubRPExportacao("482017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.37.99.01.18.17
        Rubricas.Add(New RubRPExportacao("483102", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 20.31.01.01.18.18
        Rubricas.Add(New RubRPExportacao("486096", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 06.43.03.01.18.18
        Rubricas.Add(New RubRPExportacao("488017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.38.02.01.18.17
        Rubricas.Add(New RubRPExportacao("488019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.38.02.01.18.19
        Rubricas.Add(New RubRPExportacao("48B102", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 11.44.99.17.01.18.18
        Rubricas.Add(New RubRPExportacao("513017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.30.08.01.18.17
        Rubricas.Add(New RubRPExportacao("513019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.30.08.01.18.19
        Rubricas.Add(New RubRPExportacao("541017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 11.34.01.01.03.18.17
        Rubricas.Add(New RubRPExportacao("541019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 11.34.01.01.03.18.19
        Rubricas.Add(New RubRPExportacao("522017", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.41.01.02.18.17
        Rubricas.Add(New RubRPExportacao("522019", "17.03.01.01.11", Tipo.RAP)) 'ANTERIOR 15.41.01.02.18.19

        Return Rubricas

    End Function

    ''' <summary>
    ''' The 2024 mapping has the same three blocks as 2023, with classifications ending in .10. RNAP
    ''' also carries 488102.
    ''' </summary>
    Public Shared Function GetRubricasGuiasRP_ExportacaoIGEFE_2024() As List(Of RubRPExportacao)

        Dim Rubricas As New List(Of RubRPExportacao)

        '******************************************************************************************************
        '* Novas Rubricas
        ' NOTA IMPORTANTE !!!
        '1ºa NOTA: No fim do ano de 2023 o utilizador, deu input aos dados do plano 2024, pode fazer isto porque
        'ainda não se fecharam os períodos contabilisticos. O facto de ter feito isto, fez com que este programa falhasse
        '2ºa NOTA: para ficar de exemplo quando for começar com isto, ele estava a querer enviar os saldos do ano atual 2023
        'para o novo plano que é 2024. É possivel que esta NOTA cause problemas ;)
        '******************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.99.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.96.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.02.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.02.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.02.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.02.10", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488102", "15.01.01.02.10", Tipo.RNAP)) 'ANTERIOR  15.02.06.02.01.18.18 ALTERAÇÃO 09/01/2024 

        '********************************************************************************************************************************
        '* NOTA: Não enviar contas 31, 44, 46, 48, 51, 54, 52 ------Para 2024 tambem se envia 31H1.02.
        '* NOTA 2: Para qualquer conta 31, 44, 46, 48, 51, 54, 52 ou outra, só se envia as Rubricas 
        '* com saldos na contabilidade. Não se envia rubricas com saldo=0 para o IGEFE em nenhuma consulta.
        '* ALTERAÇÃO de 27/02/2024
        '********************************************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.99.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.96.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("462017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("462019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("482017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("483102", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 20.01.01.01.18.18 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("486096", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 06.01.03.01.18.18 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("48B102", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.18 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("513017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("513019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("541017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("541019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.01.10", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024 o fim é 10

        Rubricas.Add(New RubRPExportacao("311017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("313019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("443019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("462017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("462019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("482017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("483102", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("486096", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("488019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("48B102", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.18 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("513017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("513019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("541017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("541019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522017", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024 o fim é 10
        Rubricas.Add(New RubRPExportacao("522019", "17.03.01.01.10", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024 o fim é 10

        Return Rubricas

    End Function

    ''' <summary>
    ''' Used for 2025 and every later year. Classifications end in .09, and 311019 and 31H102 are
    ''' added to all three blocks.
    ''' </summary>
    Public Shared Function GetRubricasGuiasRP_ExportacaoIGEFE_2025() As List(Of RubRPExportacao)

        Dim Rubricas As New List(Of RubRPExportacao)

        '******************************************************************************************************
        '* Novas Rubricas
        ' NOTA IMPORTANTE !!!
        '1ºa NOTA: No fim do ano de 2023 o utilizador, deu input aos dados do plano 2024, pode fazer isto porque
        'ainda não se fecharam os períodos contabilisticos. O facto de ter feito isto, fez com que este programa falhasse
        '2ºa NOTA: para ficar de exemplo quando for começar com isto, ele estava a querer enviar os saldos do ano atual 2023
        'para o novo plano que é 2024. É possivel que esta NOTA cause problemas ;)
        '******************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.99.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.96.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("311019", "15.01.01.96.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488102", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR  15.02.06.02.01.18.18 ALTERAÇÃO 09/01/2024 
        Rubricas.Add(New RubRPExportacao("31H102", "15.01.01.02.09", Tipo.RNAP)) 'ANTERIOR  15.02.06.02.01.18.18 ALTERAÇÃO 09/01/2024 

        '********************************************************************************************************************************
        '* NOTA: Não enviar contas 31, 44, 46, 48, 51, 54, 52 ------Para 2024 tambem se envia 31H1.02.
        '* NOTA 2: Para qualquer conta 31, 44, 46, 48, 51, 54, 52 ou outra, só se envia as Rubricas 
        '* com saldos na contabilidade. Não se envia rubricas com saldo=0 para o IGEFE em nenhuma consulta.
        '* ALTERAÇÃO de 27/02/2024
        '********************************************************************************************************************************
        Rubricas.Add(New RubRPExportacao("311017", "15.01.01.99.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.99.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313017", "15.01.01.96.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.96.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313019", "15.01.01.96.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("311019", "15.01.01.96.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.96.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("462017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("462019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 19.01.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("482017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("483102", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 20.01.01.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("486096", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 06.01.03.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("48B102", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("31H102", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("513017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("513019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("541017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("541019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522017", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.02.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522019", "15.01.01.01.09", Tipo.RNAPNC)) 'ANTERIOR 15.01.01.02.18.19 ALTERAÇÃO 09/01/2024

        Rubricas.Add(New RubRPExportacao("311017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("313019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("311019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("443019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("462017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("462019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("482017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("483102", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("486096", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("488019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("48B102", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("31H102", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.18 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("513017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("513019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("541017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("541019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522017", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.17 ALTERAÇÃO 09/01/2024
        Rubricas.Add(New RubRPExportacao("522019", "17.03.01.01.09", Tipo.RAP)) 'ANTERIOR 17.03.01.01.18.19 ALTERAÇÃO 09/01/2024

        Return Rubricas

    End Function

#End Region

#Region "chamadas PS/Exportacao IGEFE"
    ''' <summary>
    ''' Loads the available-funds data from the authority and normalises each record in place: it
    ''' fills the measure, widens the fund source and dots the classification code.
    ''' </summary>
    Public Function CarregaDadosIgefe(uo As String, nif As Integer, ano As Integer, mes As Integer, modulo As ModuloDisponibilidades) As Resultado(Of DadosDisponibilidades)

        '********************************************************************************************************************
        '* Inicializações
        '********************************************************************************************************************
        Dim oRes As New Resultado(Of DadosDisponibilidades)
        Dim ctManager As New ContabilidadeManager

        oRes = ctManager.GetDisponibilidades(uo, ano, mes, nif, modulo, False)
        ' When the service returns nothing, or no data or list, the result is returned without
        ' normalising. A Nothing result is replaced by an empty one, so callers always get an
        ' object but must still check Dados before use.
        If oRes Is Nothing OrElse oRes.Dados Is Nothing OrElse oRes.Dados.disponibilidades Is Nothing Then
            If oRes Is Nothing Then oRes = New Resultado(Of DadosDisponibilidades)
            Return oRes
        End If

        For Each oDisp As Disponibilidade In oRes.Dados.disponibilidades
            ' A missing measure is filled from the module: "ASE" gets "019" and anything else gets
            ' "017". The comparison is case-sensitive. This must run before the fund source step,
            ' which appends medida.
            If String.IsNullOrEmpty(oDisp.medida) Then
                If oDisp.modulo = "ASE" Then
                    oDisp.medida = "019"
                Else
                    oDisp.medida = "017"
                End If
            End If

            ' A 3-digit fund source gets the 3-digit measure appended, giving the 6-digit code
            ' used in the export mappings. For example, fofi 311 with medida "017" becomes 311017.
            ' Longer values are left as they are. medida must be numeric here, or CInt throws.
            If CStr(oDisp.fofi).Length = 3 Then
                oDisp.fofi = CInt(CStr(oDisp.fofi) & oDisp.medida)
            End If

            ' A null code becomes empty so the Length test below cannot throw. Empty codes stay
            ' empty.
            If oDisp.cer Is Nothing Then
                oDisp.cer = ""
            End If
            ' Only a 10-character code is dotted. Each Insert position counts the dots already
            ' added, so "1234567890" becomes "12.34.56.78.90". Codes of any other length,
            ' including ones already dotted (14 characters), are left unchanged, so a record is
            ' never dotted twice.
            If oDisp.cer.Length = 10 Then
                oDisp.cer = oDisp.cer.Insert(2, ".")
                oDisp.cer = oDisp.cer.Insert(5, ".")
                oDisp.cer = oDisp.cer.Insert(8, ".")
                oDisp.cer = oDisp.cer.Insert(11, ".")
            End If
        Next

        Return oRes

    End Function

#End Region

#Region "Remove Guias Já Com Processamento Mensal"

    ''' <summary>
    ''' Retorna hashset das guias para nao sincronizar
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetPksGuiasCompReceitaComDataInferiorAoMes(ano As Integer, mes As Integer, lstIds As List(Of Integer), incluirAnoAnterior As Boolean) As HashSet(Of Integer)

        ' An empty id list returns at once. This also keeps BuildIN from producing an empty IN
        ' list.
        If lstIds.Count = 0 Then Return New HashSet(Of Integer)

        Dim strSql As String = DALContab.DB.Select(DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec).From(DALContab.G_GuiaCompRec.Schema).BuildSqlStatement()
        ' The ids are written into the SQL as literals, and only mes and ano are parameters. The
        ' month test is strict, so with mes = 1 no voucher from the current year qualifies. A NULL
        ' date makes MONTH NULL, and that row is not returned.
        strSql &= "WHERE MONTH(" & DALContab.G_GuiaCompRec.Columns.DataGuia & ")< @mes AND " & DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec & " IN " & UtilService.BuildIN(lstIds, "") & " AND " & DALContab.G_GuiaCompRec.Columns.AnoEconomico & "= @ano "

        If incluirAnoAnterior Then
            ' With incluirAnoAnterior, ids from any earlier economic year are added whatever their
            ' month. UNION drops repeats, and the HashSet would absorb them anyway.
            strSql &= "UNION " & DALContab.DB.Select(DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec).From(DALContab.G_GuiaCompRec.Schema).BuildSqlStatement()
            strSql &= "WHERE " & DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec & " IN " & UtilService.BuildIN(lstIds, "") & " AND " & DALContab.G_GuiaCompRec.Columns.AnoEconomico & "< @ano "
        End If

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("mes", mes),
                                    SQL.Parameter("ano", ano))

        Return New HashSet(Of Integer)(DataTables.ColumnAsList(Of Integer)(dt, DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec))

    End Function

    Public Function GetPksGuiasRepSaldosComDataInferiorAoMes(ano As Integer, mes As Integer, lstIds As List(Of Integer), incluirAnoAnterior As Boolean) As HashSet(Of Integer)

        ' An empty id list returns an empty set without querying.
        If lstIds.Count = 0 Then Return New HashSet(Of Integer)

        Dim strSql As String = DALContab.DB.Select(DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos).From(DALContab.G_GuiaRepSaldos.Schema).BuildSqlStatement()
        ' The same rule as for receipt vouchers, applied to balance vouchers and their DataDaGuia
        ' column. It is strictly below mes within ano, plus earlier years when requested.
        strSql &= "WHERE MONTH(" & DALContab.G_GuiaRepSaldos.Columns.DataDaGuia & ")< @mes AND " & DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos & " IN " & UtilService.BuildIN(lstIds, "") & " AND " & DALContab.G_GuiaRepSaldos.Columns.AnoEconomico & "= @ano "

        If incluirAnoAnterior Then
            strSql &= "UNION " & DALContab.DB.Select(DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos).From(DALContab.G_GuiaRepSaldos.Schema).BuildSqlStatement()
            strSql &= "WHERE " & DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos & " IN " & UtilService.BuildIN(lstIds, "") & " AND " & DALContab.G_GuiaRepSaldos.Columns.AnoEconomico & "< @ano "
        End If

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("mes", mes),
                                    SQL.Parameter("ano", ano))

        Return New HashSet(Of Integer)(DataTables.ColumnAsList(Of Integer)(dt, DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos))

    End Function

    Public Function ExisteValorRubricaGuiaReceitaDescriminada(pkg As Integer, rubrica As String) As Boolean
        ' TOP 1 makes this an existence test. Any non-zero value counts, negatives included,
        ' unlike the > 0 test in CheckGuiaReceitaComValorEmRubricaPessoal.
        Dim dt = DALContab.DB.Select("TOP 1 " & D_ReceitasEstado.Columns.Rubrica).From(G_GuiaReceitaDiscriminada.Schema).InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn).Where(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita).IsEqualTo(pkg).And(G_GuiaReceitaDiscriminada.Columns.Valor).IsNotEqualTo(0).And(D_ReceitasEstado.Columns.Rubrica).IsEqualTo(rubrica).ExecuteDataSet.Tables(0)
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' retorna rubricas da nota de receita e seus valores
    ''' </summary>
    ''' <param name="pkg">pkg guia receita</param>
    ''' <returns></returns>
    Public Function GetRubricaValorNotaReceita(pkg As Integer) As Dictionary(Of String, Double)
        Dim d As New Dictionary(Of String, Double)
        ' A classification that appears on several detail lines keeps only the value of the last
        ' row read, and the values are not summed. With no ORDER BY, which row is last is up to
        ' the database. A NULL classification becomes the key "".
        Dim dt = DALContab.DB.Select(G_GuiaReceitaDiscriminada.Columns.Valor, D_ReceitasEstado.Columns.Rubrica).From(G_GuiaReceitaDiscriminada.Schema).InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn).Where(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita).IsEqualTo(pkg).ExecuteDataSet.Tables(0)
        For Each r As DataRow In dt.Rows
            Dim rubrica As String = r.Try(Of String)(D_ReceitasEstado.Columns.Rubrica, "")
            Dim valor As Double = r.Try(Of Double)(G_GuiaReceitaDiscriminada.Columns.Valor, 0)

            d(rubrica) = valor 'sim 'pode haver duplicação
        Next
        Return d
    End Function

    Public Function GetRubricasPessoalComValorNotaReceita(pkg As Integer) As Dictionary(Of String, Double)
        Dim d As New Dictionary(Of String, Double)
        ' Keeps only classifications containing "DP" anywhere, via LIKE '%DP%', whose value is not
        ' zero, so negative lines are included. Repeated classifications overwrite as in
        ' GetRubricaValorNotaReceita.
        Dim dt = DALContab.DB.Select(G_GuiaReceitaDiscriminada.Columns.Valor, D_ReceitasEstado.Columns.Rubrica).From(G_GuiaReceitaDiscriminada.Schema).InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn).Where(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita).IsEqualTo(pkg).And(D_ReceitasEstado.Columns.Rubrica).Like("%DP%").And(G_GuiaReceitaDiscriminada.Columns.Valor).IsNotEqualTo(0).ExecuteDataSet.Tables(0)
        For Each r As DataRow In dt.Rows
            Dim rubrica As String = r.Try(Of String)(D_ReceitasEstado.Columns.Rubrica, "")
            Dim valor As Double = r.Try(Of Double)(G_GuiaReceitaDiscriminada.Columns.Valor, 0)
            d(rubrica) = valor 'sim 'pode haver duplicação
        Next
        Return d
    End Function


#End Region


End Class
End Namespace
