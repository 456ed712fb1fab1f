' Stands in for the other product's career-progression service; only the members its callers here use.
Imports InovarServices.DALDTOsPESSOAL

Namespace InovarServices.Pessoal

    Public Class ProgressaoCarreiraService

        ''' <summary>The staff of the school whose next step (new index and base pay) falls in the year.</summary>
        Public Function GetFuncionariosParaProgressao(IDEscola As Integer, Ano As Integer) As List(Of DTOPessoalProgressaoCarreira)
            Return (From r As DataRow In Tabela(BaseDados.Pessoal, "SELECT P.PK_Pessoal, P.Nome, P.Numproc, G.IndiceAtual, G.NovoIndice, G.DataEscalaoAtual, G.NovaDataEscalao, G.VencimentoBaseAtual, G.NovoVencimentoBase " &
                                                "FROM ProgressaoCarreira AS G INNER JOIN Pessoal AS P ON P.PK_Pessoal = G.FK_Pessoal WHERE P.FK_Escola = @IDEscola AND YEAR(G.NovaDataEscalao) = @Ano ORDER BY P.Nome",
                                                "@IDEscola", IDEscola, "@Ano", Ano).Rows
                    Select New DTOPessoalProgressaoCarreira With {._FKPessoal = Valor(Of Integer)(r, "PK_Pessoal"), ._Nome = Valor(Of String)(r, "Nome"), ._NumProcesso = Valor(Of Integer)(r, "Numproc"),
                                                                  ._IndiceAtual = Valor(Of Integer)(r, "IndiceAtual"), ._NovoIndice = Valor(Of Integer)(r, "NovoIndice"),
                                                                  ._DataEscalaoAtual = Data(r, "DataEscalaoAtual"), ._NovaDataEscalao = Data(r, "NovaDataEscalao"),
                                                                  ._VencimentoBaseAtual = Valor(Of Double)(r, "VencimentoBaseAtual"), ._NovoVencimentoBase = Valor(Of Double)(r, "NovoVencimentoBase")}).ToList()
        End Function

    End Class

End Namespace
