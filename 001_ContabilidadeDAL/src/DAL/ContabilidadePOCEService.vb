' POCE accounting service (ContabilidadePOCEService), written from its caller in ContabilidadeAnaliticaService.9.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Public Class ContabilidadePOCEService

    ''' <summary>
    ''' Os vencimentos de um mês, um item por NIF, com o horário semanal de cada vencimento.
    ''' </summary>
    Public Class VencimentosFuncionario
        Public Property _NIF As String
        Public Property _Vencimento As New List(Of Vencimento)

        Public Class Vencimento
            Public Property _PKVencimento As Integer
            Public Property _HorarioSemanal As Double
        End Class
    End Class

    ''' <summary>
    ''' Vencimentos (base de dados do Pessoal, tabela Vencimentos como em ExpRequisicaoFundos) do ano e mês dos funcionários com os
    ''' NIF indicados, agrupados por NIF; o NIF de cada FK_Pessoal vem da lista do pessoal da escola.
    ''' </summary>
    Public Function GetVencimentosDoMes(IdEscola As Integer, Ano As Integer, Mes As Integer, ListaNIF As List(Of Integer)) As List(Of VencimentosFuncionario)
        Dim Lista As New List(Of VencimentosFuncionario)
        Dim DcNIF As New Dictionary(Of Integer, String)
        For Each p In New InovarServices.Pessoal.PessoalService().DaListaPessoal(IdEscola)
            If Not DcNIF.ContainsKey(p.PK_Pessoal) Then DcNIF.Add(p.PK_Pessoal, p.NIF_Funcionario)
        Next
        Dim StrSQL As String = "SELECT Vencimentos.PK_Vencimento, Vencimentos.FK_Pessoal, Vencimentos.HorarioSemanal FROM Vencimentos " &
                               "WHERE (Vencimentos.Ano = @Ano) AND (Vencimentos.Mes = @Mes)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
        Dim DcRes As New Dictionary(Of String, VencimentosFuncionario)
        For Each dr As DataRow In dt.Rows
            Dim NIF As String = Dictionaries.Try(DcNIF, DataRows.Try(dr, "FK_Pessoal", 0), "")
            Dim NIFNum As Integer
            If Not Integer.TryParse(NIF, NIFNum) OrElse Not ListaNIF.Contains(NIFNum) Then Continue For
            If Not DcRes.ContainsKey(NIF) Then
                DcRes.Add(NIF, New VencimentosFuncionario With {._NIF = NIF})
                Lista.Add(DcRes(NIF))
            End If
            DcRes(NIF)._Vencimento.Add(New VencimentosFuncionario.Vencimento With {._PKVencimento = DataRows.Try(dr, "PK_Vencimento", 0), ._HorarioSemanal = DataRows.Try(Of Double)(dr, "HorarioSemanal", 0)})
        Next
        Return Lista
    End Function

End Class
End Namespace
