' Computes a budget amount and a captive amount from a list of POC ledger postings, summing by
' account-code prefix for one of three stages chosen by boolean flags.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class SNCOrcamentoService
        Public Function GetOrcamentoDespesaLinhaPessoal_Valor_2018(ByVal L As List(Of DTOLancamentoContaPOC), Cabimento As Boolean, Compromisso As Boolean, Pagamento As Boolean) As Tuple(Of Double, Double)
            Dim Orcamento = 0.0
            Dim Cativo = 0.0
            ' Select Case True runs only the first branch whose flag is true, so Cabimento takes
            ' priority over Compromisso and Pagamento; with every flag false both values stay 0.
            Select Case True
                Case Cabimento = True
                    ' Net debit balance of accounts starting "024": debits 100 and credits 30 give
                    ' 70.
                    Orcamento = L.Where(Function(x) x._ContaPOC.StartsWith("024")).Sum(Function(x) x._ValorDebito) - L.Where(Function(x) x._ContaPOC.StartsWith("024")).Sum(Function(x) x._ValorCredito)
                    ' Sign is reversed on the captive side: credits minus debits on "025"
                    ' accounts.
                    Cativo = L.Where(Function(x) x._ContaPOC.StartsWith("025")).Sum(Function(x) x._ValorCredito) - L.Where(Function(x) x._ContaPOC.StartsWith("025")).Sum(Function(x) x._ValorDebito)
                Case Compromisso = True
                    Orcamento = L.Where(Function(x) x._ContaPOC.StartsWith("025")).Sum(Function(x) x._ValorDebito) - L.Where(Function(x) x._ContaPOC.StartsWith("025")).Sum(Function(x) x._ValorCredito)
                    Cativo = L.Where(Function(x) x._ContaPOC.StartsWith("026")).Sum(Function(x) x._ValorCredito) - L.Where(Function(x) x._ContaPOC.StartsWith("026")).Sum(Function(x) x._ValorDebito)
                Case Pagamento = True
                    ' This stage uses prefixes "027" and "028", skipping "026".
                    Orcamento = L.Where(Function(x) x._ContaPOC.StartsWith("027")).Sum(Function(x) x._ValorDebito) - L.Where(Function(x) x._ContaPOC.StartsWith("027")).Sum(Function(x) x._ValorCredito)
                    Cativo = L.Where(Function(x) x._ContaPOC.StartsWith("028")).Sum(Function(x) x._ValorCredito) - L.Where(Function(x) x._ContaPOC.StartsWith("028")).Sum(Function(x) x._ValorDebito)
            End Select
            ' Item1 is the budget amount and Item2 the captive amount.
            Return Tuple.Create(Orcamento, Cativo)

        End Function

    End Class
End Namespace
