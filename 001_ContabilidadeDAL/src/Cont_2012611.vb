' Creates the 2024 revenue item "Multas e penalidades" through CriaNovaRubricaReceitaEstado. It
' then sets CodigoInternoCol6 to 4 and Ativo to 1 on the matching budget rows.
Imports MilaLia.Core

Class Cont_2012611
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.611"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim nome As String = "Multas e penalidades"
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513017", 6, "04.02.99.99.99", nome, nome, 2024, _LogVersao)

        ' Rows are found by year 2024, column 6 and exact Descricao. Every such row is updated,
        ' not only the one just created. Reusing the variable nome keeps both steps on the same
        ' text.
        Dim strSql As String = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 4, Ativo = 1 WHERE (AnoEconomico = 2024) AND (Coluna = 6) AND (Descricao = @nome) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("nome", nome))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.611"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 5, 24, 17, 35, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
