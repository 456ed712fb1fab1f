' Stands in for the UtilService members its callers use.
Namespace DAL
Partial Public Class UtilService

    ''' <summary>
    ''' An economic classification as the plan of accounts indexes it (PlanoDeContas.ControiDados):
    ''' without spaces and upper-cased, so " 04.08.02 b0 00" gives "04.08.02B000".
    ''' </summary>
    Public Shared Function ClassificacaoTratada(Classificacao As String) As String
        Return UCase(Replace(If(Classificacao, ""), " ", ""))
    End Function

    ''' <summary>
    ''' An IN list of parameters, "(@Prefixo0, @Prefixo1, ...)", one per value, each value added to
    ''' Parametros (as ContasEncerramentoOrcamentalService.GetLancamentosPorCampo builds its list).
    ''' </summary>
    Public Shared Function BuildINParametros(Of T)(Valores As IEnumerable(Of T), Prefixo As String, Parametros As List(Of SqlClient.SqlParameter)) As String
        Dim Nomes As New List(Of String)
        For Each Valor As T In Valores
            Nomes.Add("@" & Prefixo & Nomes.Count)
            Parametros.Add(MilaLia.Core.SQL.Parameter(Nomes.Last, Valor))
        Next
        Return "(" & String.Join(", ", Nomes) & ")"
    End Function

    ''' <summary>
    ''' The list cut in order into lists of Tamanho items; the last list holds what is left.
    ''' </summary>
    Public Shared Function GetSplittedList(Of T)(ByVal Lista As IEnumerable(Of T), ByVal Tamanho As Integer) As List(Of List(Of T))
        Dim Itens As List(Of T) = Lista.ToList()
        Dim res As New List(Of List(Of T))
        For i As Integer = 0 To Itens.Count - 1 Step Tamanho
            res.Add(Itens.GetRange(i, Math.Min(Tamanho, Itens.Count - i)))
        Next
        Return res
    End Function

End Class
End Namespace
