''' <summary>
''' Adds BIT column Estorno to M_RequisicaoFundos through the inherited CriaCampo, passing "0" as
''' the fourth argument where other steps pass Nothing. Run forwards to MotherRun.
''' </summary>
Friend Class Cont_2012155
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.155"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Estorno", "M_RequisicaoFundos", "BIT", "0")
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 8, 2, 14, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
