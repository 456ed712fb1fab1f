' Totals asset lines of a balance DTO for one or two account codes, using the current- or
' prior-year net-asset value or the current-year amortisation/provision value. Each method keeps
' `_Activos` lines whose `_ContaPOC` matches exactly, sums the chosen field via `CDec`, then
' rounds once to two decimals.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels
Imports SubSonic

Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' With no matching line the result is 0. Rounding happens after summing, so 10.004 + 0.001
    ''' gives 10.01, whereas rounding each line first would give 10.00.
    ''' </summary>
    Public Function GetTotalBalancoAtivoLiquido(Balanco As DTOBalancoPOC, Conta As String, AnoAnterior As Boolean) As Decimal
        If AnoAnterior Then
            Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAnoAnterior_AL)), 2, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAno_AL)), 2, MidpointRounding.AwayFromZero)
        End If
    End Function

    ''' <summary>
    ''' A line matching either code is counted once, so passing the same code twice equals the
    ''' single-code overload.
    ''' </summary>
    Public Function GetTotalBalancoAtivoLiquido(Balanco As DTOBalancoPOC, Conta1 As String, Conta2 As String, AnoAnterior As Boolean) As Decimal
        If AnoAnterior Then
            Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta1 Or x._ContaPOC = Conta2).Sum(Function(x) CDec(x._ValorAnoAnterior_AL)), 2, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta1 Or x._ContaPOC = Conta2).Sum(Function(x) CDec(x._ValorAno_AL)), 2, MidpointRounding.AwayFromZero)
        End If
    End Function
    ''' <summary>
    ''' Has no prior-year option and reads only `_ValorAno_AP`.
    ''' </summary>
    Public Function GetTotalBalancoAtivoAmortProvisoesAno(Balanco As DTOBalancoPOC, Conta As String) As Decimal
        Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAno_AP)), 2, MidpointRounding.AwayFromZero)
    End Function

    Public Function GetTotalBalancoAtivoAmortProvisoesAno(Balanco As DTOBalancoPOC, Conta1 As String, Conta2 As String) As Decimal
        Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta1 Or x._ContaPOC = Conta2).Sum(Function(x) CDec(x._ValorAno_AP)), 2, MidpointRounding.AwayFromZero)
    End Function

End Class
End Namespace
