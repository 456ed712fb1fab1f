' Sets all twelve monthly values and Total to zero in every D_POCEFundosDisponiveis row whose
' CodigoTipo is 60, 70 or 73. There is no year or school filter, so rows of every year are reset,
' and each is stamped with the modified fields. Run forwards to the inherited MotherRun.
Imports MilaLia.Core

Friend Class Cont_2012156
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.156"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String
        sql = "UPDATE D_POCEFundosDisponiveis SET ValorJaneiro=0,ValorFevereiro=0,ValorMarco=0,ValorAbril=0,ValorMaio=0,"
        sql &= "ValorJunho=0,ValorJulho=0,ValorAgosto=0,ValorSetembro=0,ValorOutubro=0,ValorNovembro=0,ValorDezembro=0,Total=0,ModifiedOn=GETDATE(),ModifiedBy='Atualização Inovar' "
        sql &= "WHERE CodigoTipo IN (60,70,73)"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 8, 4, 11, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
