' Stands in for the MapaBalanceteService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class MapaBalanceteService

        ''' <summary>
        ''' Lines of a saved trial balance (M_BalancetePOCValores of the header PKBalancete). An
        ''' account is active unless the school's plan holds it as an inactive (summary) account;
        ''' with ApenasContasAtivas only the active lines are returned.
        ''' </summary>
        Public Function GetBalancetePOC(ByVal PKBalancete As Integer, ByVal AnoEconomico As Integer, ByVal ApenasContasAtivas As Boolean) As List(Of DTOBalancetePOC)

            Dim lst As New List(Of DTOBalancetePOC)
            If PKBalancete = 0 Then Return lst

            Dim Cabecalho As New DALContab.M_BalancetePOC(PKBalancete)
            Dim dcContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(Cabecalho.FK_Escola, False, AnoEconomico)

            Dim sQuery As String = DALContab.DB.Select(DALContab.Tables.M_BalancetePOCValores & ".*").From(DALContab.M_BalancetePOCValores.Schema).BuildSqlStatement
            sQuery = sQuery & "Where " & DALContab.M_BalancetePOCValores.FK_BalancetePOCColumn.QualifiedName & "=@PKBalancete "
            sQuery = sQuery & "Order By " & DALContab.M_BalancetePOCValores.ContaPOCColumn.QualifiedName

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter(Of Integer)("PKBalancete", PKBalancete))
            For Each linha As DataRow In dt.Rows
                Dim ContaPoc As String = linha.[Try](Of String)(DALContab.M_BalancetePOCValores.Columns.ContaPOC, "")
                Dim ContaAtiva As Boolean = Not (dcContas.ContainsKey(ContaPoc) AndAlso dcContas(ContaPoc)._ContaAtiva = False)
                If ApenasContasAtivas AndAlso Not ContaAtiva Then Continue For

                lst.Add(New DTOBalancetePOC(linha.[Try](DALContab.M_BalancetePOCValores.Columns.PK_BalancetePOCValor, 0),
                                            ContaPoc,
                                            linha.[Try](Of String)(DALContab.M_BalancetePOCValores.Columns.Descricao, ""),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AnoAnteriorDebito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AnoAnteriorCredito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AcumuladoDebito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AcumuladoCredito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoAnteriorDebito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoAnteriorCredito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AtualDebito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AtualCredito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoDebito, 0),
                                            linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoCredito, 0),
                                            False, ContaAtiva))
            Next

            Return lst

        End Function

        ''' <summary>
        ''' Trial balance of the month calculated from the entries (GenerateBalanceteNovo), for the
        ''' year of the key FKAnoEconomico. With ApenasContasAtivas the summary lines of inactive
        ''' accounts are left out.
        ''' </summary>
        Public Function GetBalancetePOC(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal Mes As Integer, ByVal TemAse As Boolean, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemEFA As Boolean,
                                        Optional ByVal ApenasContasAtivas As Boolean = False, Optional ByVal DataInicio As Date? = Nothing, Optional ByVal DataFim As Date? = Nothing) As List(Of DTOBalancetePOC)

            Dim AnoEconomico As Integer = New DALContab.D_AnoEconomico(FKAnoEconomico).Ano
            Dim lst As List(Of DTOBalancetePOC) = GenerateBalanceteNovo(IDEscola, AnoEconomico, Mes, TemAse, DataInicio, DataFim)

            If ApenasContasAtivas Then
                Dim dcContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(IDEscola, False, AnoEconomico)
                lst.RemoveAll(Function(x) dcContas.ContainsKey(x._ContaPoc) AndAlso dcContas(x._ContaPoc)._ContaAtiva = False)
            End If

            Return lst

        End Function

        ''' <summary>
        ''' Entries of the month grouped by account (Conta, ValorDebito, ValorCredito). From 2019
        ''' month 0 holds the initial budget.
        ''' </summary>
        Private Function GetDataTableLancamentosParaBalancete(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal DataInicio As Date?, ByVal DataFim As Date?) As DataTable
            If AnoEconomico >= 2019 AndAlso Mes = 0 Then
                Return GetMovimentosMesOrcamentoInicialMesZero(IDEscola, AnoEconomico)
            End If
            Return GetMovimentosMesParaBalancete(IDEscola, AnoEconomico, Mes, DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Highest month with a saved trial balance header for the year key and period, or 0.
        ''' </summary>
        Public Function GetUltimoMesGravado(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, Optional ByVal DataInicio As Date? = Nothing, Optional ByVal DataFim As Date? = Nothing) As Integer
            Dim l As List(Of Integer) = GetMesesGravadosPorPK(IDEscola, FKAnoEconomico, DataFim)
            If l.Count = 0 Then Return 0
            Return l.Max
        End Function

        ''' <summary>
        ''' Months of the year with a saved trial balance header (no management period).
        ''' </summary>
        Public Function GetMesesGravados(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of Integer)
            Dim FKAnoEconomico As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IDEscola, AnoEconomico)
            Return GetMesesGravadosPorPK(IDEscola, FKAnoEconomico, Nothing)
        End Function

        Private Function GetMesesGravadosPorPK(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal DataFim As Date?) As List(Of Integer)
            Dim sQuery As String = DALContab.DB.Select(DALContab.M_BalancetePOC.Columns.Mes).From(DALContab.M_BalancetePOC.Schema).BuildSqlStatement
            sQuery = sQuery & "Where " & DALContab.M_BalancetePOC.Columns.FK_Escola & "=@IDEscola And " & DALContab.M_BalancetePOC.Columns.FK_AnoEconomico & "=@FKAnoEconomico "
            If DataFim.HasValue Then
                sQuery = sQuery & "AND " & DALContab.M_BalancetePOC.Columns.DataFim & "=@DataFim "
            Else
                sQuery = sQuery & "AND " & DALContab.M_BalancetePOC.Columns.DataFim & " IS NULL "
            End If

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("FKAnoEconomico", FKAnoEconomico), SQL.Parameter(Of Date)("DataFim", If(DataFim, Date.MinValue)))
            Dim l As New List(Of Integer)
            For Each r As DataRow In dt.Rows
                Dim m As Integer = r.[Try]("Mes", 0)
                If Not l.Contains(m) Then l.Add(m)
            Next
            Return l
        End Function

        ''' <summary>
        ''' True when the trial balance of the month (and period) is saved.
        ''' </summary>
        Public Function ChekBalanceteGravado(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, Optional ByVal DataInicio As Date? = Nothing, Optional ByVal DataFim As Date? = Nothing) As Boolean
            Dim FKAnoEconomico As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IDEscola, AnoEconomico)
            Return GetPKBalancete(IDEscola, FKAnoEconomico, Mes, DataInicio, DataFim) <> 0
        End Function

        ''' <summary>
        ''' A month after the exported period needs recalculating when its trial balance is saved,
        ''' since it carries the totals of the months before it.
        ''' </summary>
        Public Function ChekPrecisarRecalcParaExpIGEFE(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer) As Boolean
            Return ChekBalanceteGravado(IDEscola, AnoEconomico, Mes)
        End Function

        ''' <summary>
        ''' Months 1 to 12 (and 13 with VerificaMesFinal) whose trial balance is not saved.
        ''' </summary>
        Public Function CheckMesesPorGravar(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal VerificaMesFinal As Boolean, ByVal DataInicio As Date?, ByVal DataFim As Date?) As List(Of Integer)
            Dim UltimoMes As Integer = If(VerificaMesFinal, 13, 12)
            Dim l As New List(Of Integer)
            For Mes As Integer = 1 To UltimoMes
                If Not ChekBalanceteGravado(IDEscola, AnoEconomico, Mes, DataInicio, DataFim) Then l.Add(Mes)
            Next
            Return l
        End Function

        ''' <summary>
        ''' The account code as compared with the list of account beginnings.
        ''' </summary>
        Private Shared Function GetStartText(ByVal Conta As String) As String
            Return If(Conta, "").Trim
        End Function

    End Class
End Namespace
