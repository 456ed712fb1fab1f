' Reads, saves and deletes a school's monthly balance sheets, each identified by school, economic
' year and month, together with their detail lines. Saving first looks up the header's key for
' that triple through GetPKBalancete, writes the header, then writes each line against the
' header's key. Reading joins header, lines and the activity and funding-source lookups, and can
' fall back to GenerateBalancete when nothing is stored. Deleting removes the minutes and lines
' that reference a header before the header itself.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALEnums
Imports MilaLia.Core.Extensions
Imports i9.Services.UtilitiesService
Imports IgefeLIB
Imports MilaLia.Core.Extensions.Data
Imports SubSonic


Namespace DAL
Partial Public Class BalanceteService


    ''' <summary>
    ''' Returns the meeting date of the header matching school, year and month as a short date
    ''' string. It returns an empty string when no header exists or its date is null, and it reads
    ''' only the first row returned.
    ''' </summary>
    Public Function GetDataReuniaoBalancete(IDEscola As Integer, Ano As Integer, Mes As Integer) As String
        Dim ds As DataSet
        ds = DB.Select(M_Balancete.Columns.DataReuniao).From(M_Balancete.Schema).Where(M_Balancete.Columns.FK_Escola).IsEqualTo(IDEscola).And(M_Balancete.Columns.AnoEconomico).IsEqualTo(Ano).And(M_Balancete.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet()
        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                Return UtilService.CDateMinha(CStr(ds.Tables(0).Rows(0)(0))).ToShortDateString
            End If
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Overload by primary key that returns an empty string when the record has no meeting date.
    ''' </summary>
    Public Function GetDataReuniaoBalancete(PKBalancete As Integer) As String
        Dim b As New M_Balancete(PKBalancete)
        If b.DataReuniaoHasValue Then
            Return b.DataReuniao.ToShortDateString
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' When Log is non-empty, it replaces LogUtilizadorIP as the header's log text. Lines are
    ''' always logged with LogUtilizadorIP.
    ''' </summary>
    Public Sub SaveBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, DataReuniao As String, LDTO As List(Of DTOBalancete), LogUtilizadorIP As String, Optional Log As String = "")
        ' PK is 0 when no header exists yet for this school, year and month.
        Dim PK As Integer = GetPKBalancete(IDEscola, AnoEconomico, Mes)

        Dim M As New M_Balancete(PK)
        M.FK_Escola = IDEscola
        M.AnoEconomico = AnoEconomico
        M.Mes = Mes
        ' Strings with five or fewer non-blank characters, such as an empty string or "1/1", count
        ' as no date. In that case the date is cleared instead of parsed.
        If Len(Trim$(DataReuniao)) > 5 Then
            M.DataReuniao = UtilService.CDateMinha(DataReuniao)
        Else
            M.DataReuniaoHasValue = False
        End If
        M.Save(If(Log = "", LogUtilizadorIP, Log))

        ' Lines are saved after the header, so that M.PK_Balancete holds the header's key when
        ' they are written.
        For Each DTO As DTOBalancete In LDTO
            SaveLinhaBalancete(M.PK_Balancete, DTO, LogUtilizadorIP)
        Next

    End Sub
    Public Sub SaveLinhaBalancete(IDBalancete As Integer, dto As DTOBalancete, LogUtilizadorIP As String)
        ' A zero header key leaves nothing to attach the line to, so the line is skipped without
        ' an error.
        If IDBalancete = 0 Then Return
        ' The DTO's own key selects which line record is loaded and then overwritten field by
        ' field.
        Dim bd As New M_BalanceteDiscriminacao(dto.PK_BalanceteDiscriminacao)
        bd.FK_Balancete = IDBalancete
        bd.FK_Atividade = dto.FK_Atividade
        bd.FK_FonteFinanciamento = dto.FK_FonteFinanciamento
        bd.FK_Rubrica = dto.FK_Rubrica
        bd.TipoRubrica = dto.Tipo_Rubrica
        bd.Rubrica = dto.Nome_Rubrica
        bd.SaldoAnoAnterior = dto.Saldo_AnoAnterior
        ' The accumulated DTO values map to the previous-month columns, and Saldo_Inicial maps to
        ' Saldo. GetBalancete reads these columns back into the DTO in the same pairing.
        bd.RequisitadoMesAnterior = dto.Requisitado_Acumulado
        bd.DispendidoMesAnterior = dto.Dispendido_Acumulado
        bd.Saldo = dto.Saldo_Inicial
        bd.RequisitadoMes = dto.Requisitado_Mes
        bd.TotalMes = dto.Total_Mes
        bd.DispendidoMes = dto.Dispendido_Mes
        bd.SaldoTransitar = dto.Saldo_Transitar
        bd.RegistoManual = dto.Registo_Manual
        bd.CorrigiuManualmente = dto.Alterou_Manualmente
        bd.Save(LogUtilizadorIP)

    End Sub
    ''' <summary>
    ''' The log entry is written only for a non-zero key, but the deletes below run either way.
    ''' </summary>
    Public Sub DeleteBalancete(IDBalancete As Integer, UtilizadorLOG As String)
        If IDBalancete <> 0 Then
            Dim bal As New DALContab.M_Balancete(IDBalancete)
            Dim UTService As New UtilService
            UTService.SaveRegistoLOG(bal.AnoEconomico, "APAGOU BALANCETE NORMAL", "Apagou PK: " & CStr(bal.PK_Balancete) & " do mês '" & CStr(bal.Mes), Nothing, UtilizadorLOG)
        End If

        ' Rows that reference the header through FK_Balancete (minutes, then lines) are removed
        ' before the header itself.
        M_BalanceteAta.Delete(M_BalanceteAta.Columns.FK_Balancete, IDBalancete)
        M_BalanceteDiscriminacao.Delete(M_BalanceteDiscriminacao.Columns.FK_Balancete, IDBalancete)
        M_Balancete.Delete(IDBalancete)

    End Sub

    Public Sub DeleteLinhaBalancete(IDLinhaBalancete As Integer)

        M_BalanceteDiscriminacao.Delete(IDLinhaBalancete)

    End Sub

    ''' <summary>
    ''' Rows are sorted by month in descending order, so the first row is the latest saved month.
    ''' The method returns 0 when the school has no header for that year.
    ''' </summary>
    Public Function GetUltimoMesGravadoBalancete(IDEscola As Integer, AnoEconomico As Integer) As Integer


        Dim ultimoMes As Integer = 0
        Dim ds As DataSet
        ds = DB.Select(M_Balancete.Columns.Mes).From(M_Balancete.Schema).Where(M_Balancete.Columns.FK_Escola).IsEqualTo(IDEscola).And(M_Balancete.Columns.AnoEconomico).IsEqualTo(AnoEconomico).OrderDesc(M_Balancete.Columns.Mes).ExecuteDataSet()
        If ds.Tables(0).Rows.Count > 0 Then
            If ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                ultimoMes = ds.Tables(0).Rows(0)(0)
            End If
        End If
        Return ultimoMes
    End Function

    ''' <summary>
    ''' Returns 0 when no header matches. SaveBalancete relies on this value when it loads the
    ''' header record.
    ''' </summary>
    Public Function GetPKBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Integer
        Dim PK As Integer = 0
        Dim ds As DataSet
        ds = DB.Select(M_Balancete.Columns.PK_Balancete).From(M_Balancete.Schema).Where(M_Balancete.Columns.FK_Escola).IsEqualTo(IDEscola).And(M_Balancete.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_Balancete.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet()
        If ds.Tables(0).Rows.Count > 0 Then
            If ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                PK = ds.Tables(0).Rows(0)(0)
            End If
        End If
        Return PK
    End Function

    ''' <summary>
    ''' The header is inner-joined to its lines, so a header without lines yields no rows. Activity
    ''' and funding source are left-joined, and a missing lookup becomes "--" below. Results are
    ''' ordered by rubric type, then rubric.
    ''' </summary>
    Public Function GetBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, CalculaSeNaoExistir As Boolean, UsaSase As Boolean) As List(Of DTOBalancete)
        Dim Ret As New List(Of DTOBalancete)
        Dim ds As DataSet
        ds = DB.Select(
            M_BalanceteDiscriminacao.Columns.PK_BalanceteDiscriminacao, M_BalanceteDiscriminacao.Columns.FK_Rubrica, M_BalanceteDiscriminacao.Columns.Rubrica,
            M_BalanceteDiscriminacao.Columns.TipoRubrica, M_BalanceteDiscriminacao.Columns.FK_Atividade, D_Atividade.Columns.NumAtividade,
            M_BalanceteDiscriminacao.Columns.FK_FonteFinanciamento, D_FonteFinanciamento.Columns.NumFonteFinanciamento,
            M_BalanceteDiscriminacao.Columns.SaldoAnoAnterior, M_BalanceteDiscriminacao.Columns.RequisitadoMesAnterior,
            M_BalanceteDiscriminacao.Columns.DispendidoMesAnterior, M_BalanceteDiscriminacao.Columns.Saldo,
            M_BalanceteDiscriminacao.Columns.RequisitadoMes, M_BalanceteDiscriminacao.Columns.TotalMes,
            M_BalanceteDiscriminacao.Columns.DispendidoMes, M_BalanceteDiscriminacao.Columns.SaldoTransitar,
            M_BalanceteDiscriminacao.Columns.RegistoManual, M_BalanceteDiscriminacao.Columns.CorrigiuManualmente _
            ).From(M_Balancete.Schema).InnerJoin(M_BalanceteDiscriminacao.FK_BalanceteColumn, M_Balancete.PK_BalanceteColumn _
            ).LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_BalanceteDiscriminacao.FK_FonteFinanciamentoColumn _
            ).LeftOuterJoin(D_Atividade.PK_AtividadeColumn, M_BalanceteDiscriminacao.FK_AtividadeColumn _
            ).Where(M_Balancete.Columns.FK_Escola).IsEqualTo(IDEscola).And(M_Balancete.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_Balancete.Columns.Mes).IsEqualTo(Mes).OrderAsc(M_BalanceteDiscriminacao.Columns.TipoRubrica).OrderAsc(M_BalanceteDiscriminacao.Columns.Rubrica).ExecuteDataSet()
        ' From 2023 on, rubric types 0 and 1 are shown with dotted codes.
        Dim rubricasComPontos As Integer() = {0, 1}
        For Each r As DataRow In ds.Tables(0).Rows
            Dim NumAtividade As String = "--"
            Dim NumFonte As String = "--"
            If r.Item("NumAtividade") IsNot DBNull.Value Then NumAtividade = r.Item("NumAtividade")
            If r.Item("NumFonteFinanciamento") IsNot DBNull.Value Then NumFonte = r.Item("NumFonteFinanciamento")

            Dim tipo = r.Try("TipoRubrica", 0)
            Dim rubrica = r.Try(Of String)("Rubrica", "")

            ' Example: "010203" becomes "01.0203" after the first insert and "01.02.03" after the
            ' second. Codes that already contain a dot, or are shorter than six characters, are
            ' left as stored. Spaces are removed only after the inserts, so a space within the
            ' first five characters shifts where the dots land.
            If AnoEconomico >= 2023 AndAlso rubricasComPontos.Contains(tipo) AndAlso rubrica.Length >= 6 AndAlso Not rubrica.Contains(".") Then
                rubrica = rubrica.Insert(2, ".")
                rubrica = rubrica.Insert(5, ".")
                rubrica = rubrica.Replace(" ", "")
            End If

            Ret.Add(New DTOBalancete(r.Item("PK_BalanceteDiscriminacao"), r.Item("FK_Rubrica"), rubrica, tipo, r.Item("FK_Atividade"), NumAtividade, r.Item("FK_FonteFinanciamento"), NumFonte, r.Item("SaldoAnoAnterior"), r.Item("RequisitadoMesAnterior"), r.Item("DispendidoMesAnterior"), r.Item("Saldo"), r.Item("RequisitadoMes"), r.Item("TotalMes"), r.Item("DispendidoMes"), r.Item("SaldoTransitar"), r.Item("RegistoManual"), r.Item("CorrigiuManualmente")))
        Next
        ' Generation happens only when no lines were read, whether because no header exists or
        ' because it has none. The generated list is returned as it is and is not saved here.
        If Ret.Count = 0 And CalculaSeNaoExistir = True Then
            Ret = GenerateBalancete(IDEscola, AnoEconomico, Mes, UsaSase)
        End If
        Return Ret
    End Function


End Class
End Namespace
