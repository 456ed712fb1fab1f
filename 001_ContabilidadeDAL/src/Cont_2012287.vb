''' <summary>
''' Adds the nullable integer column FK_ReqOrigemRegularizacao to M_RequisicaoFundos by calling the
''' inherited CriaCampo from ChildRun. IUpdateBD.Run passes control to the inherited MotherRun,
''' while Version and CreatedOn give this update's number and a fixed creation timestamp.
''' </summary>
Class Cont_2012287
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.287"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Adds FK_ReqOrigemRegularizacao as INT NULL, default 0, to M_RequisicaoFundos, the same
        ' table 2012.286 extends.
        CriaCampo("FK_ReqOrigemRegularizacao", "M_RequisicaoFundos", "INT NULL", 0)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.287"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 18, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
