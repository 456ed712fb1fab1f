' Manages receipt records scoped to a school and fiscal year: listing, saving, deleting, checking
' for duplicate numbers and proposing the next number. Listing reads rows into DTORecibo objects,
' and saving copies a DTORecibo back onto an M_Recibo record. CheckNumReciboJaExiste and
' GetUltimoNumeroRecibo read the same school and year filter, so callers can check or suggest a
' receipt number before calling SaveRecibo.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Class RecibosService

        ''' <summary>
        ''' Returns one DTORecibo per receipt for the given school and year, newest receipt date
        ''' first; with no matching rows the list is empty.
        ''' </summary>
        Public Function GetListaRecibos(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTORecibo)

            Dim oventosList As New List(Of DTORecibo)
            Dim u As New DAL.UtilService
            Dim ds As DataSet

            ds = DB.Select() _
                .From(M_Recibo.Schema) _
                .Where(M_Recibo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Recibo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .OrderDesc(M_Recibo.Columns.DataRecibo) _
                .ExecuteDataSet()

            For Each rowRec As DataRow In ds.Tables(0).Rows

                ' TryGetValue supplies the fallback for missing or unconvertible values, so null
                ' columns become 0 or an empty string instead of throwing.
                Dim PK_Recibo As Integer = u.TryGetValue(Of Integer)(rowRec("PK_Recibo"), 0)
                Dim FK_Fornecedor As Integer = u.TryGetValue(Of Integer)(rowRec("FK_Fornecedor"), 0)
                Dim Numero_Recibo As String = u.TryGetValue(Of String)(rowRec("NumeroRecibo"), "")
                Dim Data_Recibo As String = u.TryGetValue(Of String)(rowRec("DataRecibo"), "")
                ' Non-blank dates are parsed by CDateMinha and reformatted to the short date form;
                ' blank dates stay empty rather than being parsed.
                If Trim(Data_Recibo) <> "" Then
                    Data_Recibo = UtilService.CDateMinha(Data_Recibo).ToShortDateString
                End If
                Dim NIFEntidade As String = u.TryGetValue(Of String)(rowRec("NIFEntidade"), "")
                Dim NomeEntidade As String = u.TryGetValue(Of String)(rowRec("NomeEntidade"), "")
                Dim Valor_Recibo As Double = u.TryGetValue(Of Double)(rowRec("ValorRecibo"), 0)
                Dim Descricao_Recibo As String = u.TryGetValue(Of String)(rowRec("Descricao"), "")
                Dim Forma_Pagamento As String = u.TryGetValue(Of String)(rowRec("FormaPagamento"), "")
                Dim Numero_Cheque As String = u.TryGetValue(Of String)(rowRec("NumeroCheque"), "")
                Dim Nome_Banco As String = u.TryGetValue(Of String)(rowRec("NomeBanco"), "")

                ' The constructor takes the description before the value, which is a different
                ' order from the reads above.
                oventosList.Add(New DTORecibo(PK_Recibo, FK_Fornecedor, Numero_Recibo, Data_Recibo, NIFEntidade, NomeEntidade, Descricao_Recibo, Valor_Recibo, Forma_Pagamento, Numero_Cheque, Nome_Banco))

            Next

            Return oventosList
        End Function

        ''' <summary>
        ''' Maps the DTO onto an M_Recibo built from dto.PK_Recibo, saves it with the caller's IP
        ''' for logging, and returns the record's key after the save.
        ''' </summary>
        Public Function SaveRecibo(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal dto As DTORecibo, ByVal LogUtilizadorIP As String) As Integer
            Dim dalRec As New M_Recibo(dto.PK_Recibo)

            dalRec.FK_Escola = IDEscola
            dalRec.AnoEconomico = AnoEconomico
            dalRec.NumeroRecibo = dto.Numero_Recibo
            ' .Date drops any time part, so only the calendar day is stored.
            dalRec.DataRecibo = UtilService.CDateMinha(dto.Data_Recibo).Date
            dalRec.FK_Fornecedor = dto.FK_Fornecedor
            dalRec.NIFEntidade = dto.NIF_Entidade
            dalRec.NomeEntidade = dto.Nome_Entidade
            dalRec.Descricao = dto.Descricao_Recibo
            dalRec.ValorRecibo = dto.Valor_Recibo
            dalRec.FormaPagamento = dto.Forma_Pagamento
            dalRec.NumeroCheque = dto.Numero_Cheque
            dalRec.NomeBanco = dto.Nome_Banco

            dalRec.Save(LogUtilizadorIP)

            Return dalRec.PK_Recibo

        End Function

        ''' <summary>
        ''' When the key is non-zero, the receipt is loaded first so its number can go into the log
        ''' entry before the row is deleted.
        ''' </summary>
        Public Sub DeleteRecibo(ByVal PKRecibo As Integer, AnoEconomico As Integer, ByVal Utilizador As String)
            Dim u As New DAL.UtilService

            If PKRecibo <> 0 Then
                Dim BDRecibo As New M_Recibo(PKRecibo)
                Dim Descricao As String = "Apagou Recibo Nº " & BDRecibo.NumeroRecibo & " Com PK = " & CStr(PKRecibo)
                u.SaveRegistoLOG(AnoEconomico, "APAGOU RECIBO", Descricao, Nothing, Utilizador)
            End If
            M_Recibo.Delete(PKRecibo)
        End Sub

        ''' <summary>
        ''' Excluding PKRecibo lets a receipt being edited keep its own number; a new receipt passes
        ''' its key (for example 0) and is checked against all rows.
        ''' </summary>
        Public Function CheckNumReciboJaExiste(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal PKRecibo As Integer, ByVal NumRecibo As String) As Boolean

            Dim ds As DataSet
            ds = DB.Select(M_Recibo.Columns.PK_Recibo) _
                .From(M_Recibo.Schema) _
                .Where(M_Recibo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Recibo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Recibo.Columns.PK_Recibo).IsNotEqualTo(PKRecibo) _
                .And(M_Recibo.Columns.NumeroRecibo).IsEqualTo(NumRecibo) _
                .ExecuteDataSet

            Return (ds.Tables(0).Rows.Count <> 0)

        End Function

        ''' <summary>
        ''' Takes the highest numeric receipt number and adds one. For example, "3", "10" and "A5"
        ''' give 10, so it returns 11. Non-numeric numbers are ignored, and with none numeric it
        ''' returns 1.
        ''' </summary>
        Public Function GetUltimoNumeroRecibo(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As Integer
            Dim ultimoNumRec As Integer = 0
            Dim u As New DAL.UtilService
            Dim ds As DataSet

            ds = DB.Select(M_Recibo.Columns.NumeroRecibo) _
                .From(M_Recibo.Schema) _
                .Where(M_Recibo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Recibo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .ExecuteDataSet()

            For Each rowRec As DataRow In ds.Tables(0).Rows

                Dim numeroRecibo As String = u.TryGetValue(Of String)(rowRec("NumeroRecibo"), "")

                If IsNumeric(numeroRecibo) Then
                    If CInt(numeroRecibo) > ultimoNumRec Then
                        ultimoNumRec = CInt(numeroRecibo)
                    End If
                End If

            Next

            Return ultimoNumRec + 1

        End Function

    End Class
End Namespace
