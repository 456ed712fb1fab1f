' Stands in for the VencimentosService members its callers use that the first commit does not hold.
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' True when the school uses the payroll program (UtilService.CheckUsamProgramaInovarPessoal).
        ''' </summary>
        Public Function UseProgramaInovarPessoal() As Boolean
            Return UtilService.CheckUsamProgramaInovarPessoal()
        End Function

        ''' <summary>
        ''' Sets the payment date of the payroll sheet line; an empty string clears it.
        ''' </summary>
        Public Sub UpdateDataPagamentoFolhaVenc(ByVal IDFolhaVencDescricao As Integer, ByVal DataPagamento As String, ByVal UtilizadorLOG As String)
            Dim q As String = "UPDATE " & FolhasVencimentosDescricao.Schema.TableName & " SET " & FolhasVencimentosDescricao.Columns.DataPagamento & " = @DataPagamento "
            q &= "WHERE " & FolhasVencimentosDescricao.Columns.Pk_FolhasVencimentosDescricao & " = @ID"
            SQL.X(SubsonicProviderHelpers.Pessoal, q, DataPagamentoParam(DataPagamento), SQL.Parameter(Of Integer)("ID", IDFolhaVencDescricao))
        End Sub

        ''' <summary>
        ''' Sets the payment date of the payroll guide; an empty string clears it.
        ''' </summary>
        Public Sub UpdateDataPagamentoGuiaVenc(ByVal IDGuia As Integer, ByVal DataPagamento As String, ByVal UtilizadorLOG As String)
            Dim q As String = "UPDATE " & GuiasVencimento.Schema.TableName & " SET " & GuiasVencimento.Columns.DataPagamento & " = @DataPagamento "
            q &= "WHERE " & GuiasVencimento.Columns.Pk_GuiaVencimento & " = @ID"
            SQL.X(SubsonicProviderHelpers.Pessoal, q, DataPagamentoParam(DataPagamento), SQL.Parameter(Of Integer)("ID", IDGuia))
        End Sub

        Private Shared Function DataPagamentoParam(ByVal DataPagamento As String) As SqlClient.SqlParameter
            If DataPagamento = "" Then Return New SqlClient.SqlParameter("DataPagamento", DBNull.Value)
            Return SQL.Parameter(Of Date)("DataPagamento", UtilService.CDateMinha(DataPagamento))
        End Function

    End Class
End Namespace
