' Stands in for the AuxiliosService member its callers use.
Imports MilaLia.Core.SQL

Namespace DAL

    Partial Public Class AuxiliosService

        ''' <summary>
        ''' Passes the year's state revenue rubrics from .11 to .10, in the same three tables as the
        ''' .12 to .10 correction of RetificacoesReceitasEstado.
        ''' </summary>
        Public Sub ChangeRubricaOrcamental_11_10(Ano As Integer, UtilizadorLog As String)
            Dim Sql As String

            Sql = "UPDATE D_ReceitasEstado SET Rubrica = REPLACE(Rubrica,'.11','.10'), ModifiedOn = GETDATE(), ModifiedBy = @Utilizador " &
                    "WHERE (AnoEconomico = @Ano) "
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("Utilizador", UtilizadorLog))

            Sql = "UPDATE E_OrcamentoReceitaValores SET Rubrica = REPLACE(Rubrica,'.11','.10'), ModifiedOn = GETDATE(), ModifiedBy = @Utilizador "
            Sql += "FROM E_OrcamentoReceita INNER JOIN "
            Sql += "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
            Sql += "WHERE (E_OrcamentoReceita.AnoEconomico = @Ano) "
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("Utilizador", UtilizadorLog))

            Sql = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = REPLACE(ClassificacaoReceita,'.11','.10'), ModifiedOn = GETDATE(), ModifiedBy = @Utilizador " &
                    "WHERE (AnoEconomico = @Ano) "
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("Utilizador", UtilizadorLog))
        End Sub

        ''' <summary>
        ''' Corrects the invalid postings of the SASE commitments Lpks (those AtualizarPOCTask finds with
        ''' Check_CompromissosComLancamentosPOCInvalidos), through AuxiliosContasService's correction. Nothing is done
        ''' without SASE. The last two arguments, False at every call, are not read: no caller tells their meaning.
        ''' </summary>
        Public Function CorrigePOC_AnaliticaCompromissosDoSase(Ano As Integer, IdEscola As Integer, Lpks As List(Of Integer), UsaSase As Boolean, UtilizadorLOG As String, Opcao1 As Boolean, Opcao2 As Boolean) As List(Of String)
            If Not UsaSase Then Return New List(Of String)
            Return New AuxiliosContasService().RetificaLancamentosPOCInvalidos(IdEscola, Lpks, Ano, UtilizadorLOG, True)
        End Function

    End Class

End Namespace
