Imports MilaLia.Core

Class Cont_2012579
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.579"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Widens TipoRegisto to VARCHAR(15) in all seven M_ContaGerencia tables, so each of them
        ' accepts values up to 15 characters.
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaDespCompReceita", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaImportanciasEstado", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaOrcamentoEstado", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaReceitasProprias", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaSaldoAnterior", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaSaldoSeguinte", "VARCHAR(15)")
        AlteraTipoCampoTabela("TipoRegisto", "M_ContaGerenciaSASE", "VARCHAR(15)")
    End Sub

    ''' <summary>
    ''' Returns the same version number that appears in the _LogVersao label text, so the two
    ''' strings should be changed together.
    ''' </summary>
    Public Overrides Function Version() As String

        Return "2012.579"

    End Function

    ''' <summary>
    ''' Shadows hides any CreatedOn of the same name in AtualizacaoHelper, while the Implements
    ''' clause means callers using IUpdateBD get this fixed timestamp.
    ''' </summary>
    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 6, 21, 17, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Entry point for callers using IUpdateBD; it passes the school key unchanged to MotherRun,
    ''' which is inherited from AtualizacaoHelper.
    ''' </summary>
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
