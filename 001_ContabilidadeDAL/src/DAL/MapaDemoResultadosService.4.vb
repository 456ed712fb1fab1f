' Reads the closing-month ledger entries of a school and year, annuls previously integrated
' closing entries, and reads or stores the accounts approval date. Each ledger query first
' resolves the year's entries table through UtilsSNCService.GetTableNameLancamentosPOC. It then
' filters by year, school and the DEMORESULTADOSMES13 entry type code. Every row becomes a DTO
' through ContasService.BuildDTOLancamentoPOC, which takes a map from account code to description
' built from GetContas. The approval methods work on M_AprovacaoContas rows keyed by the results
' statement primary key, which GetPKDemonstracaoResultados resolves from school and year where
' needed.
Imports SubSonic
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Web
Imports GalmelioServices


Namespace DAL
Partial Public Class MapaDemoResultadosService

#Region "Helpers"

    ''' <summary>
    ''' Returns only the account 881 rows of the closing-month entry type. No ORDER BY is applied,
    ''' so rows come back in whatever order the database returns them.
    ''' </summary>
    Public Function Get_LancamentosMesFinalConta881(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim ret As New List(Of DTOLancamentoContaPOC)

        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        'ir buscar todos os Lançamentos do Mes Fecho Ano
        Dim dtLanc = DB.Select(TabLanc._NomeTabela & ".* ").From(TabLanc._NomeTabela) _
            .Where(TabLanc._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(AnoEconomico) _
            .And(TabLanc._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(IdEscola) _
            .And(TabLanc._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido) _
            .And(TabLanc._NomeTabelaPCampos & "[ContaPOC]").IsEqualTo("881").ExecuteDataSet().Tables(0)

        'depois ir buscar as Contas POC
        Dim contasPOCService = New ContasService
        Dim lstContas As Dictionary(Of String, DTOContas) = contasPOCService.GetContas(IdEscola, False, AnoEconomico)
        ' Reduces the account map to code -> description, the form BuildDTOLancamentoPOC takes.
        ' The accounts are fetched for the same AnoEconomico that chose the entries table, so
        ' codes and descriptions line up.
        Dim dictContas = lstContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each rowLanc As DataRow In dtLanc.Rows
            'construir DTO
            ret.Add(contasPOCService.BuildDTOLancamentoPOC(dictContas, rowLanc))
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Makes the same selection as Get_LancamentosMesFinalConta881 but without the account filter,
    ''' so closing entries of every account are returned. They are sorted by ascending
    ''' PK_LancamentoPOC.
    ''' </summary>
    Public Function GetLancamentoContaPOC_MesFinal(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim ret As New List(Of DTOLancamentoContaPOC)
        Dim contasPOCService = New ContasService

        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        '1 buscar todos os lançamentos dos diarios especificos SENDO ESPECIFICOS dai nao necessitar de contas no where
        Dim dsLanctos As DataSet = DB.Select(TabLanc._NomeTabela & ".* ").From(TabLanc._NomeTabela) _
         .Where(TabLanc._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(AnoEconomico) _
         .And(TabLanc._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(IdEscola) _
         .And(TabLanc._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido) _
        .OrderAsc(TabLanc._NomeTabelaPCampos & "[PK_LancamentoPOC]").ExecuteDataSet()


        'depois ir buscar Contas
        Dim lstContas As Dictionary(Of String, DTOContas) = contasPOCService.GetContas(IdEscola, False, AnoEconomico)
        Dim dictContas = lstContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each rowLanc As DataRow In dsLanctos.Tables(0).Rows
            'construir DTO
            ret.Add(contasPOCService.BuildDTOLancamentoPOC(dictContas, rowLanc))
        Next

        Return ret
    End Function

    Public Overloads Sub AnulaLancPOCE_MesFinal(AnoEconomico As Integer, IdEscola As Integer, UtilizadorLog As String, DataPOC As Date)
        'para anular os previos
        'para nao deixar chumbo nas contas
        'e poder sempre integrar
        'ao contrario do balancete mensal por exemplo este so é apurado externamente ... por nos dai anular prevs porque integra automaticamente
        'e com tipo Lançamento especifico
        Dim lstTiposLancamento As New List(Of String) From {
            OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido
        }

        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' The SELECT comes from the SubSonic builder, and WHERE and GROUP BY are appended by hand.
        ' The year is concatenated into the text, while the school goes in as the @IdEscola
        ' parameter. Grouping by NumeroLancamento and AnoEconomico gives one row per entry
        ' package, so a package with many lines is annulled by a single call.
        Dim sqlLanc As String = DB.Select(TabLanc._NomeTabelaPCampos & "NumeroLancamento", TabLanc._NomeTabelaPCampos & "AnoEconomico").From(TabLanc._NomeTabela).BuildSqlStatement()
        sqlLanc += "WHERE " & TabLanc._NomeTabelaPCampos & "AnoEconomico =" & AnoEconomico & " AND " & TabLanc._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        ' AnulacaoDePK_LancamentoPOC IS NULL leaves out rows that are themselves annulments of
        ' another entry. The IN list holds the single closing-month type code.
        sqlLanc += "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(lstTiposLancamento) & " "
        sqlLanc += "GROUP BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento , " & TabLanc._NomeTabelaPCampos & "AnoEconomico"

        Dim dtLanctos As DataTable = SQL.Q(
                SubsonicProviderHelpers.Contabilidade, sqlLanc,
                SQL.Parameter(Of Integer)("IdEscola", IdEscola))

        ' No closing entries are found for this school and year, so there is nothing to annul.
        If (dtLanctos.Rows.Count = 0) Then
            Exit Sub
        End If

        Dim contasPOCService = New ContasService

        For Each row As DataRow In dtLanctos.Rows

            ' DataRows.Try falls back to 0 when the value can't be read. A row whose number or
            ' year is 0 is skipped rather than passed on.
            Dim numLanc As Integer = DataRows.Try(row, "NumeroLancamento", 0)
            If numLanc = 0 Then
                Continue For
            End If

            Dim pkAnoE As Integer = DataRows.Try(row, "AnoEconomico", 0)
            If pkAnoE = 0 Then
                Continue For
            End If

            ' Makes one call per package, passing DataPOC and the log user through to
            ' AnularPacoteLancamentos.
            contasPOCService.AnularPacoteLancamentos(DataPOC, pkAnoE, IdEscola, numLanc, UtilizadorLog, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Resolves the results statement key from school and year, then reports whether any approval
    ''' row references it.
    ''' </summary>
    Public Function TemDataAprovacaoContas(IDEscola As Integer, FKAnoEconomico As Integer) As Boolean
        Dim PK_DemonstracaoResultadoPOC As Integer = GetPKDemonstracaoResultados(IDEscola, FKAnoEconomico)

        Dim Qry As SqlQuery = DB.Select()
        Qry.From(M_AprovacaoContas.Schema).Where(M_AprovacaoContas.Columns.FK_DemonstracaoResultadoPOC).IsEqualTo(PK_DemonstracaoResultadoPOC)
        Dim DS As DataSet = Qry.ExecuteDataSet()
        Dim DT As DataTable = DS.Tables(0)
        Return DT.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Overload for callers that already hold the statement key; it runs the same query.
    ''' </summary>
    Public Function TemDataAprovacaoContas(PK_DemonstracaoResultadoPOC As Integer) As Boolean
        Dim Qry As SqlQuery = DB.Select()
        Qry.From(M_AprovacaoContas.Schema).Where(M_AprovacaoContas.Columns.FK_DemonstracaoResultadoPOC).IsEqualTo(PK_DemonstracaoResultadoPOC)
        Dim DS As DataSet = Qry.ExecuteDataSet()
        Dim DT As DataTable = DS.Tables(0)
        Return DT.Rows.Count > 0
    End Function

    Public Function GetDataAprovacaoContas(IDEscola As Integer, FKAnoEconomico As Integer) As Date
        Dim PK_DemonstracaoResultadoPOC As Integer = GetPKDemonstracaoResultados(IDEscola, FKAnoEconomico)
        Dim obj As New M_AprovacaoContas(M_AprovacaoContas.Columns.FK_DemonstracaoResultadoPOC, PK_DemonstracaoResultadoPOC)
        ' IsNew means the lookup by FK_DemonstracaoResultadoPOC found no row. In that case 1 Jan
        ' 1900 is returned as the "not approved" value, so callers must compare against that date.
        If obj.IsNew Then
            Return New Date(1900, 1, 1)
        Else
            Return obj.DataAprovacao
        End If
    End Function

    Public Sub GravaDataAprovacaoContas(FK_DemonstracaoResultadoPOC As Integer, Data As Date, UtilizadorLOG As String)
        ' Loads the approval row for the statement, or starts a new one if none exists, so Save
        ' updates the date or inserts a row. The FK is assigned explicitly so that a newly created
        ' row carries the statement key.
        Dim obj As New M_AprovacaoContas(M_AprovacaoContas.Columns.FK_DemonstracaoResultadoPOC, FK_DemonstracaoResultadoPOC)
        obj.DataAprovacao = Data
        obj.FK_DemonstracaoResultadoPOC = FK_DemonstracaoResultadoPOC
        obj.Save(UtilizadorLOG)
    End Sub

#End Region

End Class

End Namespace
