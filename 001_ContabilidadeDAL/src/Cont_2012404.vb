''' <summary>
''' Schema update that adds the AnoEncerrAnalitica and TipoEncerrAbertura columns to
''' D_LancamentoPocApagado, entered through IUpdateBD.Run.
''' </summary>
Friend Class Cont_2012404
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.404"


    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        ' Adds two columns to D_LancamentoPocApagado. Only TipoEncerrAbertura gets a fourth
        ' argument, the SQL literal '' (empty string).
        CriaCampo("AnoEncerrAnalitica", "D_LancamentoPocApagado", "INT", Nothing)
        CriaCampo("TipoEncerrAbertura", "D_LancamentoPocApagado", "VARCHAR(50)", "''")
    End Sub

    Public Overrides Function Version() As String
        ' Matches the number carried in _LogVersao, so both version texts must change together.
        Return "2012.404"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 10, 10, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Hands the school key unchanged to the inherited MotherRun.
        MotherRun(pkEscola)
    End Sub

End Class
