' Groups per-year chart-of-accounts update routines that take a year and a user name, plus a
' private helper that removes D_ContasPOC rows by primary key. The helper builds one DELETE
' statement per key and hands the joined text to SQL.X in batches of 2000.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class MigracaoSNC_V2

#Region "Migrações"
    Public Sub MigracaoContas_4_64(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlano_BLC_DR1_DR2(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlano_RetiraZeros_ContasSemAtiv(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlano_Unileo_2018(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlano_2018_VidaUtil(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlano_2018_ContasInfinito(Ano As Integer, UtilizadorLOG As String)

    End Sub

    Public Sub UpdatePlanoSNC_Migracoes(Ano As Integer, UtilizadorLOG As String)

    End Sub

#End Region

#Region "Apagar contas migradas"
    ''' <summary>
    ''' The counter is checked before appending, so each batch holds exactly 2000 statements. With
    ''' 4500 keys, the text goes out at the 2001st key, again at the 4001st, and the last 500 go
    ''' after the loop; an empty list sends nothing.
    ''' </summary>
    Private Sub ApagaContas(LPKS As List(Of Integer))
        Dim Comando As New Text.StringBuilder
        Dim cont As Integer = 0

        For Each Conta In LPKS
            If cont = 2000 Then
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Comando.ToString, MilaLia.Core.SQL.EmptyParam)
                cont = 0
                Comando = New Text.StringBuilder
                ' The key that triggered the flush starts the new batch, so no key is skipped
                ' between batches.
                Comando.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & Conta & "); ")
            Else
                Comando.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & Conta & "); ")
            End If

            cont += 1
        Next

        If Comando.Length > 0 Then
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Comando.ToString, MilaLia.Core.SQL.EmptyParam)
        End If
    End Sub

#End Region

End Class

End Namespace
