' Stands in for SNCRelacaoNecService, the SNC-AP needs-report (cabimento) extra-data builder its callers use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class SNCRelacaoNecService

    ''' <summary>
    ''' The extra data of a needs report's entries: its appropriation (cabimento) number, dated on
    ''' the entries, for the entries of the temporary number NumeroLancamento (every entry number of
    ''' the list when it is 0). Derived from SNCCompromissoService.CreateLancamentoPocExtra; the flag
    ''' is not read.
    ''' </summary>
    Public Function CreateLancamentoPocExtra(FKRelacaoNecessidades As Integer, NumeroCabimento As Integer, Lancamentos As List(Of DTOLancamentoContaPOC), Flag As Boolean, NumeroLancamento As Integer) As List(Of DTOLancamentoContaPOCExtra)
        Dim LExtra As New List(Of DTOLancamentoContaPOCExtra)
        If Lancamentos Is Nothing OrElse Lancamentos.Count = 0 Then Return LExtra
        Dim Numeros As List(Of Integer) = If(NumeroLancamento <> 0, {NumeroLancamento}.ToList, Lancamentos.Select(Function(x) x._NumeroLancamento).Distinct.ToList)
        Dim DataCab As String = Lancamentos.First._DataLancamento.ToShortDateString
        For Each Num In Numeros
            LExtra.Add(New DTOLancamentoContaPOCExtra(0, Num, NumeroCabimento, DataCab, 0, "", 0, "", 0, "", CStr(NumeroCabimento), "", "", 0, "", "", "", "", 0))
        Next
        Return LExtra
    End Function

End Class
End Namespace
