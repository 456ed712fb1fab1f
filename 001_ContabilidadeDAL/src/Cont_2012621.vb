' Changes the type of an activity column to VARCHAR(5) in D_Atividade, M_LancTipoReceitasSIGE and
' M_ReceitasNaoCobradas through the inherited AlteraTipoCampoTabela. Run hands off to the
' inherited MotherRun, and Version and CreatedOn give this update its fixed identifiers.
Imports InovarDAL
Friend Class Cont_2012621
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.621"
    Overrides Sub ChildRun(pkEscola As Integer)

        ''Atividade
        AlteraTipoCampoTabela("NumAtividade", "D_Atividade", "VARCHAR(5)")

        ''NumAtividade
        AlteraTipoCampoTabela("Atividade", "M_LancTipoReceitasSIGE", "VARCHAR(5)")
        AlteraTipoCampoTabela("Atividade", "M_ReceitasNaoCobradas", "VARCHAR(5)")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.621"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 12, 18, 11, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
