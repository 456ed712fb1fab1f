' Pairs a cargo's identifiers with a list of DTOLancamentoTipo.Linha items and turns those lines
' into one separated string of their CodNivel5 values.
Option Explicit On

Namespace DALDTOs

	Public Class DTOCargoLancamentoTipo
		Public Property Pk_CargoLancamentoTipo As Integer
		Public Property FkCargo As Integer
		Public Property CodCargo As String
		Public Property DescricaoCargo As String
		Public Property FkLancamentoTipo As Integer

		Public Property Linhas As List(Of DTOLancamentoTipo.Linha)

		Sub New(pk_CargoLancamentoTipo As Integer, fkCargo As Integer, codCargo As String, descricao As String, fkLancamentoTipo As Integer, linhas As List(Of DTOLancamentoTipo.Linha))
			Me.Pk_CargoLancamentoTipo = pk_CargoLancamentoTipo
			Me.FkCargo = fkCargo
			Me.CodCargo = codCargo
			Me.DescricaoCargo = descricao
			Me.FkLancamentoTipo = fkLancamentoTipo
			Me.Linhas = linhas
		End Sub

		''' <summary>
		''' Distinct drops repeated CodNivel5 values before joining, so lines A, B, A give two
		''' entries. An empty list gives an empty string, and Linhas set to Nothing makes Select
		''' throw.
		''' </summary>
		Public Function DetalheContas(charSeparador As String) As String

			Dim lista = Me.Linhas.Select(Function(x) x.CodNivel5).Distinct

			Return String.Join(charSeparador, lista)

		End Function

	End Class

End Namespace
