Imports InovarDAL
Friend Class Cont_2012636
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.636"
    Overrides Sub ChildRun(pkEscola As Integer)

        ' Runs every time and sets Ordem 2 on every row with code 12, replacing the 4 written by
        ' 2012.635.
        Dim q As String = "UPDATE D_TipoRelacaoNecessidades SET Ordem=2, ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE CodigoInterno=12"
        ' pkEscola is not used, so the update covers all rows with code 12, and each run refreshes
        ' ModifiedOn even when Ordem is already 2.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.636"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 5, 20, 14, 8, 0)
        End Get
    End Property

    ''' <summary>
    ''' Hands the school key to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
