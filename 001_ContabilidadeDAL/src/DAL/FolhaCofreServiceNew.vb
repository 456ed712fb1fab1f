' Stands in for FolhaCofreServiceNew, the cash-sheet service its callers use and no first-commit file declares.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Public Class FolhaCofreServiceNew

        ''' <summary>
        ''' Devolve a configuração das contas da folha de cofre (D_ConfiguracoesFolhaCofre) da escola e ano pedidos.
        ''' </summary>
        Public Function GetConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOConfigFolhaCofre)
            Dim sqlConfig As String = "SELECT PK_ConfiguracaoFolhaCofre, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida FROM D_ConfiguracoesFolhaCofre " &
                                      "WHERE FK_Escola = @IDEscola AND AnoEconomico = @Ano AND DeletedOn IS NULL ORDER BY TipoConta"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlConfig, SQL.Parameter("@IDEscola", IDEscola), SQL.Parameter("@Ano", AnoEconomico))
            Dim lista As New List(Of DTOConfigFolhaCofre)
            For Each dr As DataRow In dt.Rows
                lista.Add(New DTOConfigFolhaCofre(CInt(dr("PK_ConfiguracaoFolhaCofre")), CInt(dr("TipoConta")), dr("DescricaoTipoConta").ToString, dr("ContaSugerida").ToString, dr("ContaPretendida").ToString))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Grava a configuração das contas da folha de cofre no ano indicado: actualiza as linhas com PK e cria as que vêm com PK 0.
        ''' </summary>
        Public Sub SaveConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal ListaConfig As List(Of DTOConfigFolhaCofre), ByVal UtilizadorLOG As String)
            For Each dto As DTOConfigFolhaCofre In ListaConfig
                Dim reg As New D_ConfiguracoesFolhaCofre(dto._PKConfigFolhaCofre)
                reg.FK_Escola = IDEscola
                reg.AnoEconomico = AnoEconomico
                reg.TipoConta = dto._TipoConta
                reg.DescricaoTipoConta = dto._DescricaoTipoConta
                reg.ContaSugerida = dto._ContaSugerida
                reg.ContaPretendida = dto._ContaPretendida
                reg.Save(UtilizadorLOG)
                dto._PKConfigFolhaCofre = reg.PK_ConfiguracaoFolhaCofre
            Next
        End Sub

        ''' <summary>
        ''' Devolve a conta pretendida na configuração da folha de cofre para o tipo de conta, escola e ano indicados;
        ''' sem configuração devolve a conta por omissão dada.
        ''' </summary>
        Public Function GetContaConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal TipoConta As Integer, ByVal ContaPorOmissao As String, ByVal FF As String) As String
            Dim sqlConta As String = "SELECT TOP 1 ContaPretendida FROM D_ConfiguracoesFolhaCofre " &
                                     "WHERE FK_Escola = @IDEscola AND AnoEconomico = @Ano AND TipoConta = @TipoConta AND DeletedOn IS NULL"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlConta, SQL.Parameter("@IDEscola", IDEscola), SQL.Parameter("@Ano", AnoEconomico), SQL.Parameter("@TipoConta", TipoConta))
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) OrElse dt.Rows(0)(0).ToString.Trim = "" Then Return ContaPorOmissao
            Return dt.Rows(0)(0).ToString.Trim
        End Function

    End Class
End Namespace
