' Adds FkPessoal and NomeFunc to the cargo-and-lines record and offers the same CodNivel5 summary
' string. A shared helper buckets a list of these records by FkCargo.
Option Explicit On

Namespace DALDTOs

	Public Class DTOCargoPessoalLancamentoTipo
		Public Property Pk_CargoLancamentoTipo As Integer
		Public Property FkCargo As Integer
		Public Property CodCargo As String
		Public Property DescricaoCargo As String
		Public Property FkLancamentoTipo As Integer
		Public Property FkPessoal As Integer
		Public Property NomeFunc As String

		Public Property Linhas As List(Of DTOLancamentoTipo.Linha)


		Sub New(pk_CargoLancamentoTipo As Integer, fkCargo As Integer, codCargo As String, descricao As String, fkLancamentoTipo As Integer, fkPessoal As Integer, nomeFunc As String, linhas As List(Of DTOLancamentoTipo.Linha))
			Me.Pk_CargoLancamentoTipo = pk_CargoLancamentoTipo
			Me.FkCargo = fkCargo
			Me.CodCargo = codCargo
			Me.DescricaoCargo = descricao
			Me.FkLancamentoTipo = fkLancamentoTipo
			Me.FkPessoal = fkPessoal
			Me.NomeFunc = nomeFunc
			Me.Linhas = linhas
		End Sub

		Public Function DetalheContas(charSeparador As String) As String

			Dim lista = Me.Linhas.Select(Function(x) x.CodNivel5).Distinct

			Return String.Join(charSeparador, lista)

		End Function

		''' <summary>
		''' Walks lst once, creating an empty list the first time a FkCargo is seen and appending
		''' each record to its key's list, so input order is kept within a key. For FkCargo 3, 5, 3
		''' the result maps 3 to the first and third records and 5 to the second. An empty list
		''' gives an empty dictionary.
		''' </summary>
		Public Shared Function AgrupaPorCargo(lst As List(Of DTOCargoPessoalLancamentoTipo)) As Dictionary(Of Integer, List(Of DTOCargoPessoalLancamentoTipo))
			Dim dic As New Dictionary(Of Integer, List(Of DTOCargoPessoalLancamentoTipo))

			For Each dto In lst
				If Not dic.ContainsKey(dto.FkCargo) Then
					dic.Add(dto.FkCargo, New List(Of DTOCargoPessoalLancamentoTipo))
				End If

				dic(dto.FkCargo).Add(dto)

			Next

			Return dic
		End Function
	End Class

End Namespace
