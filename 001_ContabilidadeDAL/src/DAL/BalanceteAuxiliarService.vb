' Reads and writes auxiliary trial-balance headers (M_BalanceteAuxiliar) and their movement lines
' (M_BalanceteAuxiliarMovimento), mapping database rows to DTOs and back. Reads that include
' movements call GetBalanceteAuxiliarMovimentos once for each header key, with no join. Saving
' writes the header first and then its movements, while deleting removes the movements first and
' then the header, so each movement always refers to a header that exists. Movement dates are held
' in the DTOs as short date strings and are parsed again with UtilService.CDateMinha when saved.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Namespace DAL
Public Class BalanceteAuxiliarService

    ''' <summary>
    ''' Returns one DTO per header for the given school and year, or an empty list if none match.
    ''' When ComListaMovimento is False, each DTO gets an empty movement list and no movement query
    ''' is run.
    ''' </summary>
    Public Function GetBalanceteAuxiliar(IDEscola As Integer, AnoEconomico As Integer, ComListaMovimento As Boolean) As List(Of DTOBalanceteAuxiliar)
        Dim lista = New List(Of DTOBalanceteAuxiliar)
        Dim serviceUtil = New UtilService

        Dim dt As DataSet = DB.Select.From(M_BalanceteAuxiliar.Schema) _
          .Where(M_BalanceteAuxiliar.Columns.FK_Escola).IsEqualTo(IDEscola) _
          .And(M_BalanceteAuxiliar.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
          .ExecuteDataSet()

        For Each row As DataRow In dt.Tables(0).Rows

            Dim Descricao As String = serviceUtil.TryGetValue(Of String)(row("Descricao"), "")
            Dim SaldoInicial As Double = serviceUtil.TryGetValue(Of Double)(row("SaldoInicial"), 0)
            Dim PK As Integer = CInt(row("PK_BalanceteAuxiliar"))

            Dim lista_Movimento As List(Of DTOBalanceteAuxiliarMovimento) = New List(Of DTOBalanceteAuxiliarMovimento)

            If ComListaMovimento Then
                lista_Movimento = GetBalanceteAuxiliarMovimentos(PK)
            End If

            lista.Add(New DTOBalanceteAuxiliar(PK, Descricao, SaldoInicial, lista_Movimento))
        Next

        Return lista
    End Function

    ''' <summary>
    ''' Loads one header by key together with its movements. If no row matches, the DTO built below
    ''' is returned holding only the given key and its placeholder values; if several rows matched,
    ''' the last one would win.
    ''' </summary>
    Public Function GetBalanceteAuxiliar(PKBalancete As Integer) As DTOBalanceteAuxiliar

        Dim dto = New DTOBalanceteAuxiliar(PKBalancete, "", "", New List(Of DTOBalanceteAuxiliarMovimento))
        Dim serviceUtil = New UtilService

        Dim dt As DataSet = DB.Select.From(M_BalanceteAuxiliar.Schema) _
          .Where(M_BalanceteAuxiliar.Columns.PK_BalanceteAuxiliar).IsEqualTo(PKBalancete) _
          .ExecuteDataSet()

        For Each row As DataRow In dt.Tables(0).Rows

            Dim Descricao As String = serviceUtil.TryGetValue(Of String)(row("Descricao"), "")
            Dim SaldoInicial As Double = serviceUtil.TryGetValue(Of Double)(row("SaldoInicial"), 0)
            Dim PK As Integer = CInt(row("PK_BalanceteAuxiliar"))

            Dim lista_Movimento As List(Of DTOBalanceteAuxiliarMovimento) = GetBalanceteAuxiliarMovimentos(PK)

            dto.Descricao_Balancete = Descricao
            dto.Saldo_Inicial = SaldoInicial
            dto.Lista_Movimento = lista_Movimento

        Next

        Return dto
    End Function

    ''' <summary>
    ''' Rows are ordered by NumeroRegisto ascending, so the list follows registration order. Null
    ''' columns take the fallback value given to TryGetValue.
    ''' </summary>
    Public Function GetBalanceteAuxiliarMovimentos(PKBalanceteAuxiliar As Integer) As List(Of DTOBalanceteAuxiliarMovimento)
        Dim lista = New List(Of DTOBalanceteAuxiliarMovimento)
        Dim serviceUtil = New UtilService

        Dim dt As DataSet = DB.Select.From(M_BalanceteAuxiliarMovimento.Schema) _
          .Where(M_BalanceteAuxiliarMovimento.Columns.FK_BalanceteAuxiliar).IsEqualTo(PKBalanceteAuxiliar) _
          .OrderAsc(M_BalanceteAuxiliarMovimento.Columns.NumeroRegisto) _
          .ExecuteDataSet()

        For Each row As DataRow In dt.Tables(0).Rows

            Dim Data As String = serviceUtil.TryGetValue(Of String)(row("Data"), "")
            Dim Movimento As String = serviceUtil.TryGetValue(Of String)(row("Movimento"), "")
            Dim NumeroRegisto As Integer = serviceUtil.TryGetValue(Of Integer)(row("NumeroRegisto"), 0)
            Dim Recebimento As Double = serviceUtil.TryGetValue(Of Double)(row("Recebimento"), 0)
            Dim Pagamento As Double = serviceUtil.TryGetValue(Of Double)(row("Pagamento"), 0)
            Dim Saldo As Double = serviceUtil.TryGetValue(Of Double)(row("Saldo"), 0)
            Dim RegistoInicial As Boolean = serviceUtil.TryGetValue(Of Boolean)(row("RegistoInicial"), False)

            ' The stored date is reformatted with ToShortDateString, so the DTO carries a
            ' culture-dependent string that SaveBalanceteAuxiliarMovimentos parses back.
            lista.Add(New DTOBalanceteAuxiliarMovimento(CInt(row("PK_BalanceteAuxiliarMovimento")), PKBalanceteAuxiliar, UtilService.CDateMinha(Data).ToShortDateString, NumeroRegisto, Movimento, Recebimento, Pagamento, Saldo, RegistoInicial))

        Next

        Return lista
    End Function

    ''' <summary>
    ''' The school and year always come from the parameters, not from the DTO.
    ''' </summary>
    Public Sub SaveBalanceteAuxiliar(IDEscola As Integer, AnoEconomico As Integer, dto As DTOBalanceteAuxiliar, LogUtilizadorIP As String)
        Dim bal As M_BalanceteAuxiliar = New M_BalanceteAuxiliar(dto.PK_Balancete)
        bal.FK_Escola = IDEscola
        bal.AnoEconomico = AnoEconomico
        bal.Descricao = dto.Descricao_Balancete
        bal.SaldoInicial = dto.Saldo_Inicial
        bal.Save(LogUtilizadorIP)
        ' This runs after bal.Save, so the key read from the model belongs to the header just
        ' saved, and every movement is linked to that key.
        SaveBalanceteAuxiliarMovimentos(bal.PK_BalanceteAuxiliar, dto.Lista_Movimento, LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Only the movements in the list are saved. Removing a single movement goes through
    ''' DeleteBalanceteAuxiliarMovimento.
    ''' </summary>
    Private Sub SaveBalanceteAuxiliarMovimentos(PKBalancete As Integer, LM As List(Of DTOBalanceteAuxiliarMovimento), LogUtilizadorIP As String)
        For Each dto As DTOBalanceteAuxiliarMovimento In LM
            Dim mov As M_BalanceteAuxiliarMovimento = New M_BalanceteAuxiliarMovimento(dto.PK_BalanceteAuxMovimento)
            mov.FK_BalanceteAuxiliar = PKBalancete
            ' .Date drops the time part, so only the calendar day is stored.
            mov.Data = UtilService.CDateMinha(dto.Data_Movimento).Date
            mov.Movimento = dto.Descricao_Movimento
            mov.Recebimento = dto.Valor_Recebimento
            mov.Pagamento = dto.Valor_Pagamento
            mov.Saldo = dto.Valor_Saldo
            mov.RegistoInicial = dto.Registo_Inicial
            mov.NumeroRegisto = dto.Numero_Registo
            mov.Save(LogUtilizadorIP)
        Next
    End Sub

    Public Sub DeleteBalanceteAuxiliarMovimento(PKBalanceteAuxMov As Integer)
        M_BalanceteAuxiliarMovimento.Delete(PKBalanceteAuxMov)
    End Sub

    Public Sub DeleteBalanceteAuxiliar(PKBalanceteAuxiliar As Integer)
        ' Movements are deleted by their foreign key before the header.
        M_BalanceteAuxiliarMovimento.Delete(M_BalanceteAuxiliarMovimento.Columns.FK_BalanceteAuxiliar, PKBalanceteAuxiliar)
        M_BalanceteAuxiliar.Delete(PKBalanceteAuxiliar)
    End Sub

End Class
End Namespace
