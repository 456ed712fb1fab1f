' Defines a fixed catalogue of budget-performance report rows as shared values of a structure
' nested in the partial service class. Each row pairs a short key with a Portuguese display label.
' The bracketed numbers and letters in the labels link summary rows to the rows they combine, so
' [4] = [1] + [2] + [3]. The labels only describe these formulas; nothing here computes them.
Imports System.Data.SqlClient
Imports Inovar.MOD.Models
Imports TribunalContas.CGCMOD.Models
Imports TribunalContas.MOD.Models
Imports InovarDAL.BaseDados
Imports InovarDAL.DAL

Namespace DAL
Partial Public Class DesempenhoOrcamentalService

    Partial Public Structure CodRubrica
        ''' <summary>
        ''' Short identifier from the first constructor argument. It does not always match the field
        ''' name: the field ReceitaEfetiva2 stores "ReceitaEfetiva".
        ''' </summary>
        Public Property NomeReduzido As String
        ''' <summary>
        ''' Display label; its bracketed tokens point to other rows by their number or letter.
        ''' </summary>
        Public Property NomeLongo As String
        ''' <summary>
        ''' Treasury rows use the letters A–D and budget rows use the numbers 1–8, so each series is
        ''' read on its own.
        ''' </summary>
        Public Shared OperacoesOrcamentais1 As New CodRubrica("OperacoesOrcamentais1", "Operações orçamentais [1]")
        Public Shared OperacoesTesourariaA As New CodRubrica("OperacoesTesourariaA", "Operações de tesouraria [A]")

        Public Shared ReceitaEfetiva2 As New CodRubrica("ReceitaEfetiva", "Receita efetiva [2]")
        Public Shared ReceitaNaoEfetiva3 As New CodRubrica("ReceitaNaoEfetiva", "Receita não efetiva [3]")
        Public Shared Soma4 As New CodRubrica("Soma4", "Soma [4]= [1] + [2] + [3]")

        Public Shared OperacoesTesourariaB As New CodRubrica("OperacoesTesourariaB", "Operações de tesouraria [B]")

        Public Shared DespesaEfetiva5 As New CodRubrica("DespesaEfetiva5", "Despesa efetiva [5]")
        Public Shared DespesaNaoEfetiva6 As New CodRubrica("DespesaNaoEfetiva6", "Despesa não efetiva [6]")
        Public Shared Soma7 As New CodRubrica("Soma7", "Soma [7] = [5] + [6] ")

        Public Shared OperacoesTesourariaC As New CodRubrica("OperacoesTesourariaC", "Operações de tesouraria [C]")
        ''' <summary>
        ''' Budget balance, receipts sum [4] minus expenses sum [7]; for example, 100 received and
        ''' 80 spent gives 20.
        ''' </summary>
        Public Shared OperacoesOrcamentais8 As New CodRubrica("OperacoesOrcamentais8", "Operações orçamentais [8] = [4] - [7]")
        ''' <summary>
        ''' Treasury balance: for example, A = 10, B = 5 and C = 3 give D = 10 + 5 − 3 = 12.
        ''' </summary>
        Public Shared OperacoesTesourariaD As New CodRubrica("OperacoesTesourariaD", "Operações de tesouraria [D] = [A] + [B] - [C]")

        ''' <summary>
        ''' Uses only effective receipts [2] and effective expenses [5], leaving out [1], [3] and
        ''' [6].
        ''' </summary>
        Public Shared SaldoGlobal As New CodRubrica("SaldoGlobal", "Saldo global [2] - [5]")

        Public Shared ReceitaTotal As New CodRubrica("ReceitaTotal", "Receita total [1] + [2] + [3]")
        Public Shared DespesaTotal As New CodRubrica("DespesaTotal", "Despesa Total [5] + [6]")

        Public Shared SaldoCorrente As New CodRubrica("SaldoCorrente", "Saldo corrente")
        Public Shared SaldoDeCapital As New CodRubrica("SaldoDeCapital", "Saldo de capital")
        Public Shared SaldoPrimario As New CodRubrica("SaldoPrimario", "Saldo primário")
        Public Shared SaldoGerenciaSeguinte As New CodRubrica("SaldoGerenciaSeguinte", "Saldo de gerência seguinte")
        Public Shared DevoluSaldoOperOrcamentais As New CodRubrica("DevoluSaldoOperOrcamentais", "Devolução do saldo oper. orçamentais")
        Public Shared RecebimentoSaldoDevolvidoEntidadesTerceiras As New CodRubrica("RecebimentoSaldoDevolvidoEntidadesTerceiras", "Recebimento do saldo devolvido por entidades terceiras")
        Public Shared SaldoGerenciaAnterior As New CodRubrica("SaldoGerenciaAnterior", "Saldo de gerência anterior")
        Public Shared DespesaPrimaria As New CodRubrica("DespesaPrimaria", "Despesa primária")

        ''' <summary>
        ''' Being private, this constructor stops outside code from creating other labelled rows. As
        ''' a structure, a default value with both properties Nothing can still exist. Setting a
        ''' property on a copied value leaves the shared field unchanged.
        ''' </summary>
        Private Sub New(nomeReduzido As String, nomeLongo As String)
            Me.NomeReduzido = nomeReduzido
            Me.NomeLongo = nomeLongo
        End Sub
    End Structure

End Class
End Namespace
