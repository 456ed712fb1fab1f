' Carries one FF and Rubrica row with initial and final balances and guide values as seven
' auto-properties. DifSaldo and DifGuias are stored exactly as passed; nothing here computes them
' from the other values.
Option Explicit On

Namespace DALDTOs

	Public Class DTOComparacaoSaldoEntegue
		Public Property FF As String
		Public Property Rubrica As String
		Public Property SaldoFinal As Double
		Public Property SaldoInicial As Double
		Public Property ValorGuias As Double
		Public Property DifSaldo As Double
		Public Property DifGuias As Double

		Sub New(ff As String, rubrica As String, saldoFinal As Double, saldoInicial As Double, valorGuias As Double,
				difSaldo As Double, difGuias As Double)
			Me.FF = ff
			Me.Rubrica = rubrica
			Me.SaldoFinal = saldoFinal
			Me.SaldoInicial = saldoInicial
			Me.ValorGuias = valorGuias
			Me.DifSaldo = difSaldo
			Me.DifGuias = difGuias
		End Sub
	End Class

End Namespace
