' Partial service class for economic-year configuration, built on SubSonic queries against the
' accounting database and the SASE database. It gathers the IDs of commitments that were annulled
' during the year rollover from each system's log. It locks or unlocks a single month of an
' economic year and records the action in the log. It saves, lists and deletes initial balances
' per cost centre. The methods share no state beyond the DB providers and helpers they call, and
' they need no particular call order.
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DAL.TesourariaService
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Data.SqlClient
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs.DTORelatorios

Namespace DAL
    Partial Public Class AnoEconomicoConfService

#Region "GetEncargo"

        ''' <summary>
        ''' Reads the RegistoLOG text of every log row for the origin year whose type marks
        ''' annulments at year rollover. It keeps only entries that become numeric once the "ID:"
        ''' prefix is removed, so "ID:123" gives 123 and any non-numeric entry is skipped. Duplicate
        ''' entries stay in the list.
        ''' </summary>
        Public Function GetIdsEncargosAnuladosPassagemAno(AnoOrigem As Integer) As List(Of Integer)
            Dim lista As New List(Of Integer)

            Dim queryLog = DB.Select(D_LOG.Columns.RegistoLOG) _
                                    .From(D_LOG.Schema) _
                                    .Where(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoOrigem).And(D_LOG.Columns.TipoLOG).IsEqualTo("COMPROMISSOS ANULADOS PASSAGEM ANO") _
                                    .ExecuteDataSet().Tables(0)
            ' With no matching log rows the method returns an empty list rather than Nothing.
            If queryLog.Rows.Count = 0 Then
                Return lista
            End If
            For Each Dr As DataRow In queryLog.Rows
                Dim RegistoStr As String = Dr.Try(Of String)(D_LOG.Columns.RegistoLOG, "")
                RegistoStr = RegistoStr.Replace("ID:", "")
                If Not IsNumeric(RegistoStr) Then : Continue For : End If
                lista.Add(CInt(RegistoStr))
            Next

            Return lista
        End Function

        ''' <summary>
        ''' Applies the same year and description filter to the SASE log, but reads the
        ''' Fk_TabelaRegisto column directly instead of parsing text.
        ''' </summary>
        Public Function GetIdsEncargosAnuladosPassagemAnoSASE(AnoOrigem As Integer) As List(Of Integer)
            Dim lista As New List(Of Integer)

            Dim queryLog = DALSASE.DB.Select(DALSASE.Log.Columns.Fk_TabelaRegisto) _
                                    .From(DALSASE.Log.Schema) _
                                    .Where(DALSASE.Log.Columns.AnoEconomcio).IsEqualTo(AnoOrigem).And(DALSASE.Log.Columns.DescricaoLog).IsEqualTo("COMPROMISSOS ANULADOS PASSAGEM ANO") _
                                    .ExecuteDataSet().Tables(0)
            If queryLog.Rows.Count = 0 Then
                Return lista
            End If
            Return queryLog.Distinct().ToList()
        End Function

#End Region

#Region "lockMes"
        ''' <summary>
        ''' Does nothing when no month row exists for the given year and month. Otherwise it writes
        ''' the log entry before the update, so a failing update still leaves a log entry behind.
        ''' </summary>
        Public Sub LockUnlockMes_Galmelio(Ano As Integer, Mes As Integer, Bloquear As Boolean, UtilizadorLOG As String)
            Dim mes_anoQ = DB.Select(D_MesesAnoEconomico.PK_MesAnoEconomicoColumn.QualifiedName).From(D_MesesAnoEconomico.Schema) _
                                    .Where(D_MesesAnoEconomico.Columns.AnoEconomico).IsEqualTo(Ano) _
                                    .And(D_MesesAnoEconomico.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet.Tables(0)

            Dim pkESSE As Integer = 0
            ' If several rows match the year and month, only the first row's key is used.
            If mes_anoQ.Rows.Count > 0 Then pkESSE = mes_anoQ.Rows(0).Try("PK_MesAnoEconomico", 0)

            If pkESSE = 0 Then Exit Sub

            Dim utilServ As New UtilService()
            Dim accaoLock = If(Bloquear = True, "Bloqueou ", "Desbloqueou ")

            utilServ.SaveRegistoLOG(Ano, "LOCK_UNLOCK MES", accaoLock & "mes " & Mes & " ano " & Ano, Nothing, UtilizadorLOG)
            ' The lock flag goes into the SQL as a literal 1 or 0, and the key is passed
            ' separately as the @PK parameter.
            Dim strSql As String = "UPDATE " & Tables.D_MesesAnoEconomico &
                                   " SET " & D_MesesAnoEconomico.Columns.Bloqueado & " = " & If(Bloquear = True, 1, 0) &
                                   " WHERE (" & D_MesesAnoEconomico.Columns.PK_MesAnoEconomico & " = @PK) "
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("PK", pkESSE))

        End Sub

#End Region

#Region "ENTRADAS INICIAIS POR CENTROS DE CUSTO"
        ''' <summary>
        ''' For each DTO, the record is built from its Pk_SaldosIniciaisCCustos key. The method sets
        ''' only the year, the cost centre and the assigned value, then saves with the supplied
        ''' user/IP string. The local DB variable hides the class's DB member inside the loop.
        ''' </summary>
        Public Sub SaveCentroCustosSaldosIniciais(DTO As List(Of DTOSaldosIniciaisCentroCustos), FkAnoEconomico As Integer, LogUtilizadorIP As String)
            For Each c As DTOSaldosIniciaisCentroCustos In DTO
                Dim DB As New M_SaldosIniciaisCentroCustos(c.Pk_SaldosIniciaisCCustos)
                DB.FK_AnoEconomico = FkAnoEconomico
                DB.FK_CentroCustos = c.FK_CentroCusto
                DB.ValorAtribuido = c.Valor_Atribuido
                DB.Save(LogUtilizadorIP)
            Next
        End Sub

        ''' <summary>
        ''' The inner join drops any balance row whose cost centre has no match in D_CentroCustos.
        ''' Results are sorted by cost-centre name, and missing values default to 0 or an empty
        ''' string.
        ''' </summary>
        Public Function GetCentroCustosSaldosIniciais(FkAnoEconomico As Integer) As List(Of DTOSaldosIniciaisCentroCustos)
            Dim fkds As New List(Of DTOSaldosIniciaisCentroCustos)

            Dim q = DB.Select(M_SaldosIniciaisCentroCustos.Columns.PK_SaldosIniciaisCentroCustos,
                              M_SaldosIniciaisCentroCustos.Columns.FK_CentroCustos,
                              D_CentroCustos.Columns.NomeCentroCustos,
                              M_SaldosIniciaisCentroCustos.Columns.Percentagem,
                              M_SaldosIniciaisCentroCustos.Columns.ValorAtribuido) _
                            .From(M_SaldosIniciaisCentroCustos.Schema) _
                            .InnerJoin(D_CentroCustos.PK_CentroCustosColumn, M_SaldosIniciaisCentroCustos.FK_CentroCustosColumn) _
                            .Where(M_SaldosIniciaisCentroCustos.Columns.FK_AnoEconomico).IsEqualTo(FkAnoEconomico) _
                            .OrderAsc(D_CentroCustos.Columns.NomeCentroCustos) _
                            .ExecuteDataSet()

            For Each r As DataRow In q.Tables(0).Rows
                Dim pk As Integer = r.Try(M_SaldosIniciaisCentroCustos.Columns.PK_SaldosIniciaisCentroCustos, 0)
                Dim FKCentro As Integer = r.Try(M_SaldosIniciaisCentroCustos.Columns.FK_CentroCustos, 0)
                Dim NomeCentro As String = r.Try(Of String)(D_CentroCustos.Columns.NomeCentroCustos, "")
                Dim Percentagem As Double = r.Try(Of Double)(M_SaldosIniciaisCentroCustos.Columns.Percentagem, 0)
                Dim ValorAtribuido As Double = r.Try(Of Double)(M_SaldosIniciaisCentroCustos.Columns.ValorAtribuido, 0)
                fkds.Add(New DTOSaldosIniciaisCentroCustos(pk, FKCentro, NomeCentro, ValorAtribuido))
            Next
            Return fkds
        End Function

        ''' <summary>
        ''' The argument goes straight to ActiveRecord Delete, which removes the
        ''' M_SaldosIniciaisCentroCustos row whose primary key equals it.
        ''' </summary>
        Public Sub DeleteCentroCustosSaldosIniciais(IDCentroCustos As Integer)
            ActiveRecord(Of M_SaldosIniciaisCentroCustos).Delete(IDCentroCustos)
        End Sub

#End Region


    End Class
End Namespace
