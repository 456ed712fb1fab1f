''' <summary>
''' Adds two BIT columns, CompRegistadoIgefe and Ativo, to D_IntegracaoMEGA through the inherited
''' CriaCampo, while Run, the IUpdateBD entry point, passes the school key to the inherited
''' MotherRun.
''' </summary>
Class Cont_2012356
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.356"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' D_IntegracaoMEGA is created by Cont_2012354, and these columns need that table to exist.
        CriaCampo("CompRegistadoIgefe", "D_IntegracaoMEGA", "BIT", "0")
        CriaCampo("Ativo", "D_IntegracaoMEGA", "BIT", "1")

    End Sub

    Public Overrides Function Version() As String
        ' Matches the number in _LogVersao and in the class name.
        Return "2012.356"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 9, 21, 11, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is not used here; it is passed unchanged to MotherRun.
        MotherRun(pkEscola)
    End Sub

End Class
