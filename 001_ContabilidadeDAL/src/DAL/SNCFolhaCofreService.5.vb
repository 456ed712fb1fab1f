' Reverses the accounting entries linked to a folha cofre and maps ASE subsector codes to revenue
' account codes that depend on the year. AnulaLancamentosFolhaCofre reads the entries table for
' the annulment year and collects each distinct entry number and economic year linked to the folha
' cofre. It then hands each pair to ContasService to annul the whole package. The four lookup
' functions form a chain: each passes the call to the next once Ano reaches its threshold, so
' calling the first with any year reaches the right table.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class SNCFolhaCofreService

        Public Sub AnulaLancamentosFolhaCofre(FkFolhaCofre As Integer, IdEscola As Integer, UtilizadorLog As String, DataAnulacao As Date)
            ' Zero means no folha cofre is linked, so there is nothing to annul and no query is
            ' run.
            If FkFolhaCofre = 0 Then Exit Sub
            ' The table is chosen by the year of DataAnulacao, so only entries stored in that
            ' year's table are found.
            Dim TabELanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataAnulacao.Year)
            ' SubSonic builds only the SELECT and FROM part; the WHERE and GROUP BY clauses are
            ' added as text, with every column prefixed by _NomeTabelaPCampos.
            Dim sqlSelect As String = CType(DALContab.DB _
                .Select("DISTINCT " & TabELanc._NomeTabelaPCampos & "NumeroLancamento", TabELanc._NomeTabelaPCampos & "AnoEconomico"), SubSonic.SqlQuery) _
                .From(TabELanc._NomeTabela) _
                .BuildSqlStatement
            ' The folha cofre id is passed as a parameter, not joined into the SQL text.
            sqlSelect &= "WHERE " & TabELanc._NomeTabelaPCampos & "FK_FolhaCofre =@FkFolhaCofre "
            ' Rows with AnulacaoDePK_LancamentoPOC set are annulments of other lines, so only
            ' original entries are picked; NULL and 0 both count as original.
            sqlSelect &= "AND (" & TabELanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL OR " & TabELanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC=0) "
            ' Grouping gives one row per entry number and economic year, so three lines of entry
            ' 15 in year 2023 yield one row and that package is annulled once.
            sqlSelect &= "GROUP BY " & TabELanc._NomeTabelaPCampos & "NumeroLancamento, " & TabELanc._NomeTabelaPCampos & "AnoEconomico"
            Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.Parameter("FkFolhaCofre", FkFolhaCofre))
            If dt.Rows.Count = 0 Then Exit Sub

            ' One service instance is reused for every package in the loop.
            Dim SvcContas As New ContasService
            For Each dr As DataRow In dt.Rows
                ' A missing or null column reads as 0, and such rows are skipped by the two checks
                ' below.
                Dim NumLanc As Integer = dr.Try("NumeroLancamento", 0)
                Dim AnoEcon As Integer = dr.Try("AnoEconomico", 0)
                If NumLanc = 0 Then Continue For
                If AnoEcon = 0 Then Continue For
                ' The whole package is annulled by its number and economic year, dated
                ' DataAnulacao; the last two arguments are passed as Nothing.
                SvcContas.AnularPacoteLancamentos_V2(AnoEcon, IdEscola, NumLanc, UtilizadorLog, DataAnulacao, Nothing, Nothing)
            Next
        End Sub

        ''' <summary>
        ''' Ano 2022 goes from here to the 2019, 2020 and 2021 tables in turn, so code "20" returns
        ''' "75123". The table below applies only to years before 2019.
        ''' </summary>
        Public Function GetConta7SNCEntradaReqFundos_ASE(Ano As Integer, CodigoSubSetorAse As String) As String
            If Ano >= 2019 Then Return GetConta7SNCEntradaReqFundos_ASE_2019(Ano, CodigoSubSetorAse)
            Dim ContaTerceiro As String = ""
            ' Codes must match exactly, including the "#" suffix; any code not listed returns an
            ' empty string.
            Select Case CodigoSubSetorAse
                Case "10" : ContaTerceiro = "752119" '...	ASS e outros Benefícios
                Case "10#01" : ContaTerceiro = "75214"
                Case "10#02" : ContaTerceiro = "75213" '...	ADSE Familiar
                Case "10#03" : ContaTerceiro = "752121"
                Case "10#04" : ContaTerceiro = "752122"
                Case "10#09" : ContaTerceiro = "752113" '...	ADSE Familiar
                Case "10#10" : ContaTerceiro = "752111" 'ADSE Direta...
                Case "10#11" : ContaTerceiro = "752112"
                Case "20" : ContaTerceiro = "712023" 'Cheques Creche
                Case "70" : ContaTerceiro = "7527" 'FSS
                Case "30" : ContaTerceiro = "7129911"
                Case "40" : ContaTerceiro = "7522" '...	ASS e outros Benefícios
                Case "40#03" : ContaTerceiro = "7522" '...	ASS e outros Benefícios
                Case "50#01", "50#02" : ContaTerceiro = "7526" '...	Ação Social Complementar
                Case "60" : ContaTerceiro = "752122" '...	ASS e outros Benefícios
            End Select

            Return ContaTerceiro
        End Function
        ''' <summary>
        ''' This table differs from the pre-2019 one mainly by a "1" after the leading "75", e.g.
        ''' "10" gives "7512119" instead of "752119"; codes "20" and "30" keep their earlier
        ''' accounts.
        ''' </summary>
        Public Function GetConta7SNCEntradaReqFundos_ASE_2019(Ano As Integer, CodigoSubSetorAse As String) As String
            If Ano >= 2020 Then Return GetConta7SNCEntradaReqFundos_ASE_2020(Ano, CodigoSubSetorAse)
            Dim ContaTerceiro As String = ""
            Select Case CodigoSubSetorAse
                Case "10" : ContaTerceiro = "7512119" '...	ASS e outros Benefícios
                Case "10#01" : ContaTerceiro = "751214"
                Case "10#02" : ContaTerceiro = "751213" '...	ADSE Familiar
                Case "10#03" : ContaTerceiro = "7512121"
                Case "10#04" : ContaTerceiro = "7512122"
                Case "10#09" : ContaTerceiro = "7512113" '...	ADSE Familiar
                Case "10#10" : ContaTerceiro = "7512111" 'ADSE Direta...
                Case "10#11" : ContaTerceiro = "7512112"
                Case "20" : ContaTerceiro = "712023" 'Cheques Creche
                Case "70" : ContaTerceiro = "75127" 'FSS
                Case "30" : ContaTerceiro = "7129911"
                Case "40" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "40#03" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "50#01", "50#02" : ContaTerceiro = "75126" '...	Ação Social Complementar
                Case "60" : ContaTerceiro = "7512122" '...	ASS e outros Benefícios
            End Select

            Return ContaTerceiro
        End Function
        ''' <summary>
        ''' Only codes "20" and "30" change from the 2019 table; every other code maps to the same
        ''' account.
        ''' </summary>
        Public Function GetConta7SNCEntradaReqFundos_ASE_2020(Ano As Integer, CodigoSubSetorAse As String) As String
            If Ano >= 2021 Then Return GetConta7SNCEntradaReqFundos_ASE_2021(Ano, CodigoSubSetorAse)
            Dim ContaTerceiro As String = ""
            Select Case CodigoSubSetorAse
                Case "10" : ContaTerceiro = "7512119" '...	ASS e outros Benefícios
                Case "10#01" : ContaTerceiro = "751214"
                Case "10#02" : ContaTerceiro = "751213" '...	ADSE Familiar
                Case "10#03" : ContaTerceiro = "7512121"
                Case "10#04" : ContaTerceiro = "7512122"
                Case "10#09" : ContaTerceiro = "7512113" '...	ADSE Familiar
                Case "10#10" : ContaTerceiro = "7512111" 'ADSE Direta...
                Case "10#11" : ContaTerceiro = "7512112"
                Case "20" : ContaTerceiro = "71129" 'Cheques Creche
                Case "70" : ContaTerceiro = "75127" 'FSS
                Case "30" : ContaTerceiro = "71111"
                Case "40" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "40#03" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "50#01", "50#02" : ContaTerceiro = "75126" '...	Ação Social Complementar
                Case "60" : ContaTerceiro = "7512122" '...	ASS e outros Benefícios
            End Select

            Return ContaTerceiro
        End Function
        ''' <summary>
        ''' Last link of the chain, with no further delegation, so it serves 2021 and every later
        ''' year. Codes "20", "30" and "60" change from the 2020 table.
        ''' </summary>
        Public Function GetConta7SNCEntradaReqFundos_ASE_2021(Ano As Integer, CodigoSubSetorAse As String) As String

            Dim ContaTerceiro As String = ""
            Select Case CodigoSubSetorAse
                Case "10" : ContaTerceiro = "7512119" '...	ASS e outros Benefícios
                Case "10#01" : ContaTerceiro = "751214"
                Case "10#02" : ContaTerceiro = "751213" '...	ADSE Familiar
                Case "10#03" : ContaTerceiro = "7512121"
                Case "10#04" : ContaTerceiro = "7512122"
                Case "10#09" : ContaTerceiro = "7512113" '...	ADSE Familiar
                Case "10#10" : ContaTerceiro = "7512111" 'ADSE Direta...
                Case "10#11" : ContaTerceiro = "7512112"
                Case "20" : ContaTerceiro = "75123" 'Cheques Creche
                Case "70" : ContaTerceiro = "75127" 'FSS
                Case "30" : ContaTerceiro = "75124"
                Case "40" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "40#03" : ContaTerceiro = "75122" '...	ASS e outros Benefícios
                Case "50#01", "50#02" : ContaTerceiro = "75126" '...	Ação Social Complementar
                Case "60" : ContaTerceiro = "75125" '...	ASS e outros Benefícios
                ' Codes "40#04" and "40#05" exist only in this table, so earlier years return an
                ' empty string for them.
                Case "40#04" : ContaTerceiro = "751301" 'Prestações Familiares
                Case "40#05" : ContaTerceiro = "751302"
            End Select

            Return ContaTerceiro
        End Function

    End Class
End Namespace
