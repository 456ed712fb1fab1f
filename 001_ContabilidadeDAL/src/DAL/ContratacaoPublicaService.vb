' Stands in for ContratacaoPublicaService, the public-contracts service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
    Public Class ContratacaoPublicaService

        ''' <summary>
        ''' Apaga a ligação (M_RelacaoContratoCabimento) entre a linha de relação de necessidades e a linha de contrato.
        ''' RegistoASE escolhe as ligações de linhas da SASE (RegistoASE = 1) ou da contabilidade (RegistoASE 0 ou nulo).
        ''' </summary>
        Public Sub RemoveRelacaoContratoRNValor(IDRelacaoNecValor As Integer, RegistoASE As Boolean)
            RemoveRelacaoContratoRNValor(New List(Of Integer) From {IDRelacaoNecValor}, RegistoASE)
        End Sub

        ''' <summary>
        ''' Apaga as ligações (M_RelacaoContratoCabimento) das linhas de relação de necessidades indicadas, como na versão de uma linha.
        ''' </summary>
        Public Sub RemoveRelacaoContratoRNValor(LstIDsRelacaoNecValor As List(Of Integer), RegistoASE As Boolean)
            If LstIDsRelacaoNecValor Is Nothing OrElse LstIDsRelacaoNecValor.Count = 0 Then Exit Sub
            Dim sSQL As String = "DELETE FROM " & M_RelacaoContratoCabimento.Schema.TableName & " "
            sSQL &= "WHERE " & M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor & " IN " & UtilService.BuildIN(LstIDsRelacaoNecValor, "") & " "
            sSQL &= "AND ISNULL(" & M_RelacaoContratoCabimento.Columns.RegistoASE & ",0) = @RegistoASE"
            SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("RegistoASE", If(RegistoASE, 1, 0)))
        End Sub

    End Class
End Namespace
