Imports MilaLia.Core

Class Cont_2012286
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Kept like the other updates, though ChildRun here calls only CriaCampo, which is not given
    ''' this label.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.286"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Adds NaoExportarRequisicao as BIT NULL to M_RequisicaoFundos, with default 0.
        CriaCampo("NaoExportarRequisicao", "M_RequisicaoFundos", "BIT NULL", 0)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.286"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 18, 10, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' Calls the inherited MotherRun instead of calling ChildRun directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
