''' <summary>
''' Adds a FLOAT column ValorPosseTesouro to D_RubricasOrcamentais through the inherited CriaCampo,
''' passing Nothing as its default. Run hands off to the inherited MotherRun, and Version reports
''' 2012.638.
''' </summary>
Class Cont_2012638
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.638"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Me.CriaCampo("ValorPosseTesouro", "D_RubricasOrcamentais", "FLOAT", Nothing)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.638"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 6, 24, 14, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
